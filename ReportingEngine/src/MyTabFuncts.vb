' Implements a hand-built tab strip in which each MyTab pairs a clickable Button and Label with
' the Control they reveal. The constructor wires click handlers on every button and label, then
' shows the tab at Index. A click finds the owning tab and shows it; this hides the others, bolds
' its label and raises SelectedTabChanged with the new tab as sender.
Imports System.Drawing
Imports System.Windows.Forms

Public Class MyTabFuncts
    Public MyTabs As List(Of MyTab)
    Public SelectedTab As MyTab
    Public SelectedTabChanged As EventHandler

    Public Sub New(ByVal MyTabs As List(Of MyTab), ByVal Index As Integer, ByVal SelectedTabChanged As EventHandler)
        Me.MyTabs = MyTabs
        Me.SelectedTabChanged = SelectedTabChanged
        For Each CurrentTab As MyTab In Me.MyTabs
            ' Removing before adding keeps at most one of this instance's handlers per control,
            ' even if the list repeats a tab.
            RemoveHandler CurrentTab.Button.Click, AddressOf ButtonClick
            RemoveHandler CurrentTab.Label.Click, AddressOf ButtonClick
            AddHandler CurrentTab.Button.Click, AddressOf ButtonClick
            AddHandler CurrentTab.Label.Click, AddressOf ButtonClick
        Next

        ' With three tabs, Index 3 throws, but a negative Index passes this check and fails in the
        ' list indexer.
        If Me.MyTabs.Count > Index Then
            SetOneAsVisible(Me.MyTabs(Index))
        Else
            Throw New Exception("Index too big")
        End If
    End Sub

    Public Sub SetOneAsVisible(ByVal VisibleMyTab As MyTab)
        For Each CurrentTab As MyTab In MyTabs
            If CurrentTab Is VisibleMyTab Then
                ' The Font is built from the current one, so only its style changes.
                CurrentTab.Label.Font = New Font(CurrentTab.Label.Font, FontStyle.Bold)
                CurrentTab.Control.Visible = True
                SelectedTab = CurrentTab
            Else
                CurrentTab.Label.Font = New Font(CurrentTab.Label.Font, FontStyle.Regular)
                CurrentTab.Control.Visible = False
            End If
        Next

        ' SelectedTabChanged is invoked directly, so it must not be Nothing; it also fires during
        ' construction.
        SelectedTabChanged.Invoke(SelectedTab, EventArgs.Empty)
    End Sub

    Private Sub ButtonClick(ByVal sender As Object, ByVal e As EventArgs)
        Dim ClickMyTab As MyTab = Nothing
        For Each CurrentTab As MyTab In MyTabs
            If sender Is CurrentTab.Button OrElse sender Is CurrentTab.Label Then
                ClickMyTab = CurrentTab
                Exit For
            End If
        Next

        ' Clicking the already selected tab does nothing, so the event fires only when the
        ' selection changes.
        If ClickMyTab IsNot Nothing AndAlso ClickMyTab IsNot SelectedTab Then
            SetOneAsVisible(ClickMyTab)
        End If
    End Sub
End Class

Public Class MyTab
    Public Button As Button
    Public Label As Label
    Public Control As Control
End Class
