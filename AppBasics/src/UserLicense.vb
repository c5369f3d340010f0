' Serializable user licence details (company, department and web address), checked against and
' shown with the global hard licence in VariabiliGlobali.G_HardLicense. The edition, serial code
' and company image are not serialized, so only the three text fields survive a save and reload.
' ImpostaPresetDaHardLicense copies the names from the hard licence. For the paid editions,
' MatchesWithHardLicense compares the names and the serial code; the demo edition always matches.
' SummaryInformation and StringaTipoEdizione build text from the hard licence's edition.
Imports System.Drawing

<System.Serializable()> _
Public Class UserLicense
    Implements IoggettoInteractive

    Public CompanyName As String = String.Empty

    Public DeptName As String = String.Empty

    Public CompanyURL As String = String.Empty

    <System.NonSerialized()> Public TypeOfEdition As PublicEnumerations.TypeOfEdition
    <System.NonSerialized()> Public SerialCode As String = String.Empty

    <System.NonSerialized()> Public CompanyImage As Bitmap

    ''' <summary>
    ''' A licence read back from a file gets the empty serial a new one has, so the comparison in
    ''' MatchesWithHardLicense refuses it instead of failing on Nothing.
    ''' </summary>
    <System.Runtime.Serialization.OnDeserialized()> Private Sub UserLicense_OnDeserialized(ByVal Context As System.Runtime.Serialization.StreamingContext)
        SerialCode = String.Empty
    End Sub

    <System.NonSerialized()> Dim _StatusChanged As Boolean
    Public Property StatusChanged() As Boolean _
    Implements IoggettoInteractive.StatusChanged
        Get
            Return _StatusChanged
        End Get
        Set(ByVal value As Boolean)
            _StatusChanged = value
        End Set
    End Property
    Private _ItsFirstTimeEdit As Boolean = True
    Public Property ItsFirstTimeEdit As Boolean _
    Implements IoggettoInteractive.ItsFirstTimeEdit
        Get
            Return _ItsFirstTimeEdit
        End Get
        Set(ByVal value As Boolean)
            _ItsFirstTimeEdit = value
        End Set
    End Property
#Region "Runtime"
    ''' <summary>
    ''' Empty because there are no runtime references to rebuild.
    ''' </summary>
    Public Sub Backup() Implements IoggettoWithBackupRestore.Backup
    End Sub
    Public Sub Restore(ByVal MessagingSystem As MessagingSystem, ByVal RuntimeLinks As Object) Implements IoggettoWithBackupRestore.Restore
    End Sub
    ''' <summary>
    ''' Reads the edition of the global hard licence, not this object's TypeOfEdition field. Any
    ''' edition not listed falls back to the demo label.
    ''' </summary>
    Public Function StringaTipoEdizione() As String
        Select Case VariabiliGlobali.G_HardLicense.TypeOfEdition
            Case PublicEnumerations.TypeOfEdition.UniversalDemo
                Return "Universal Edition"
            Case PublicEnumerations.TypeOfEdition.QuickReporting
                Return "Quick Reporting"
            Case PublicEnumerations.TypeOfEdition.FullReporting
                Return "Full Reporting"
            Case PublicEnumerations.TypeOfEdition.FullIntegration
                Return "Full Integration"
        End Select
        Return "Universal Edition"
    End Function
#End Region

#Region "Utils"

    Public Function SummaryInformation() As String
        ' Setting Length to 0 empties the shared global builder, so the text starts fresh on every
        ' call.
        VariabiliGlobali.G_sb.Length = 0
        If VariabiliGlobali.G_HardLicense.TypeOfEdition = PublicEnumerations.TypeOfEdition.UniversalDemo Then
            VariabiliGlobali.G_sb.Append("User info:")
        Else
            VariabiliGlobali.G_sb.Append("Licensed to:")
        End If
        ' Each line starts with the global tab string, so an empty field still gives an indented
        ' blank line.
        VariabiliGlobali.G_sb.Append(vbNewLine & VariabiliGlobali.G_MyTab & DeptName)
        VariabiliGlobali.G_sb.Append(vbNewLine & VariabiliGlobali.G_MyTab & CompanyName)
        VariabiliGlobali.G_sb.Append(vbNewLine & VariabiliGlobali.G_MyTab & CompanyURL)
        ' The edition line comes from StringaTipoEdizione on the hard licence object, not on this
        ' one.
        VariabiliGlobali.G_sb.Append(vbNewLine & VariabiliGlobali.G_MyTab & VariabiliGlobali.G_HardLicense.StringaTipoEdizione)
        If VariabiliGlobali.G_HardLicense.TypeOfEdition = PublicEnumerations.TypeOfEdition.UniversalDemo Then
            VariabiliGlobali.G_sb.Append(vbNewLine & "The Universal Edition is licensed for personal use only.")
            VariabiliGlobali.G_sb.Append(vbNewLine & "For Enterprise use, please, get the Enterprise Edition after evaluation.")
        End If
        SummaryInformation = VariabiliGlobali.G_sb.ToString
    End Function
    Public Sub ImpostaPresetDaHardLicense()
        With VariabiliGlobali.G_HardLicense
            DeptName = .DeptName
            CompanyName = .CompanyName
            CompanyURL = .CompanyURL
            ' The serial is copied only for the demo edition. For paid editions it stays as
            ' entered, so a match still depends on the serial the user typed.
            If VariabiliGlobali.G_HardLicense.TypeOfEdition = PublicEnumerations.TypeOfEdition.UniversalDemo Then SerialCode = .SerialCode
        End With
    End Sub
    ''' <summary>
    ''' A paid edition matches only when company, department and serial each equal the hard
    ''' licence's value after spaces are removed, ignoring case under the invariant culture. For
    ''' example, "Sales Dept" matches "salesdept". An unknown edition throws.
    ''' </summary>
    Public Function MatchesWithHardLicense() As Boolean
        With VariabiliGlobali.G_HardLicense
            Select Case .TypeOfEdition
                Case PublicEnumerations.TypeOfEdition.UniversalDemo
                    Return True
                Case PublicEnumerations.TypeOfEdition.QuickReporting, _
                    PublicEnumerations.TypeOfEdition.FullReporting, PublicEnumerations.TypeOfEdition.FullIntegration
                    If StringComparer.InvariantCultureIgnoreCase.Compare(CompanyName.Replace(" ", String.Empty), _
                            .CompanyName.Replace(" ", String.Empty)) = 0 AndAlso _
                        StringComparer.InvariantCultureIgnoreCase.Compare(DeptName.Replace(" ", String.Empty), _
                        .DeptName.Replace(" ", String.Empty)) = 0 AndAlso _
                        StringComparer.InvariantCultureIgnoreCase.Compare(SerialCode.Replace(" ", String.Empty), .SerialCode.Replace(" ", String.Empty)) = 0 Then _
                        Return True
                    Return False
                Case Else
                    Throw New System.Exception("unexpected event [new type of HardLicense]")
            End Select
        End With
    End Function
#End Region

#Region "RuntimeLinks"
    Public ReadOnly Property RestoreLinksType() As Type _
    Implements IoggettoWithBackupRestore.RestoreLinksType
        Get
            Return GetType(RuntimeLinks_UserLicense)
        End Get
    End Property
#End Region

End Class
''' <summary>
''' Empty because the licence needs no outside references to be restored.
''' </summary>
Public Class RuntimeLinks_UserLicense

End Class
