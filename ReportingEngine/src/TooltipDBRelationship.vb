Imports AppBasics

''' <summary>
''' A small window near the mouse describing a relationship clicked on the relationships viewer:
''' its PK and FK fields, the join expression and the other relationships between the same two
''' objects. It closes when it loses the focus or is clicked.
''' </summary>
Public Class TooltipDBRelationship
    Inherits System.Windows.Forms.Form

    Public DBRelationship As DBRelationship
    Public UniverseOfDBItems As UniverseOfDBItems

    Private WithEvents LabelTesto As System.Windows.Forms.Label

    Public Sub New()
        Me.LabelTesto = New System.Windows.Forms.Label
        With Me.LabelTesto
            .AutoSize = True
            .Padding = New Padding(6)
            .BackColor = SystemColors.Info
            .ForeColor = SystemColors.InfoText
        End With
        Me.FormBorderStyle = FormBorderStyle.FixedToolWindow
        Me.ShowInTaskbar = False
        Me.StartPosition = FormStartPosition.Manual
        Me.AutoSize = True
        Me.AutoSizeMode = AutoSizeMode.GrowAndShrink
        Me.BackColor = SystemColors.Info
        Me.Text = "Relationship"
        Me.Controls.Add(Me.LabelTesto)
    End Sub

    Private Sub TooltipDBRelationship_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Dim Testo As New System.Text.StringBuilder
        With DBRelationship
            Testo.Append("PK: " & .DBFieldPK.NameFieldWithObject & vbCrLf)
            Testo.Append("FK: " & .DBFieldFK.NameFieldWithObject & vbCrLf)
            Dim Espressione As String = .FinalExpression
            If Espressione IsNot Nothing Then Testo.Append("Join: " & Espressione & vbCrLf)
        End With
        If UniverseOfDBItems IsNot Nothing Then
            For Each Altra As DBRelationship In UniverseOfDBItems.DBRelationships.Values
                If Altra IsNot DBRelationship AndAlso Altra.DBFieldPK.DBObject Is DBRelationship.DBFieldPK.DBObject AndAlso Altra.DBFieldFK.DBObject Is DBRelationship.DBFieldFK.DBObject Then
                    Testo.Append("Also: " & Altra.RappresentazioneDBRelationship & vbCrLf)
                End If
            Next
        End If
        Me.LabelTesto.Text = Testo.ToString.TrimEnd
        Me.Location = Cursor.Position + New Size(12, 12)
    End Sub

    Private Sub Chiudi(sender As Object, e As EventArgs) Handles MyBase.Deactivate, LabelTesto.Click
        Me.Close()
    End Sub

End Class
