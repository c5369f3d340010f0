Imports AppBasics
Imports AppBasics.Delegates_AppBasics
Imports AppBasics.PublicEnumerations

Partial Public Class DocumentEditor
    Inherits System.Windows.Forms.UserControl

#Region "Superficie grafica"

    ''' <summary>
    ''' Graphics of the bitmap shown by PictureBox1: the report pages are drawn on it, in editor
    ''' pixels, by ReportPage.DrawPage_PrintMode.
    ''' </summary>
    Public ReadOnly Property GraphicSurface() As Graphics
        Get
            Return Graphics
        End Get
    End Property

    ''' <summary>
    ''' Gives the drawing surface the size of the picture box, when it differs or does not exist
    ''' yet, and clears it to the editor background.
    ''' </summary>
    Public Sub PreparaSuperficieGrafica()
        If Bitmap Is Nothing OrElse Bitmap.Width <> Math.Max(1, PictureBox1.Width) OrElse Bitmap.Height <> Math.Max(1, PictureBox1.Height) Then
            ResetGrafica(Graphics, Bitmap, PictureBox1, Frame)
        End If
        Graphics.ResetTransform()
        Graphics.Clear(PictureBox1.BackColor)
    End Sub

    ''' <summary>
    ''' Shows the surface drawn since PreparaSuperficieGrafica.
    ''' </summary>
    Public Sub MostraSuperficieGrafica()
        PictureBox1.Image = Bitmap
        PictureBox1.Refresh()
    End Sub

#End Region

#Region "Inizio del drag"

    ''' <summary>
    ''' On a row or column border of the grid the drag resizes that row or column; elsewhere it
    ''' moves the grid.
    ''' </summary>
    Private Sub GestioneInizioDragPortionOfReportGridVisual(ByVal e As System.Windows.Forms.MouseEventArgs)
        With CurrentStateOfDocumentEditor
            If .AppiglioVerticaleCorrente IsNot Nothing Then
                .TipoDragging = TipoDragging.AppiglioVerticaleInEditing
                PictureBox1.Cursor = Cursors.VSplit
            ElseIf .AppiglioOrizzontaleCorrente IsNot Nothing Then
                .TipoDragging = TipoDragging.AppiglioOrizzontaleInEditing
                PictureBox1.Cursor = Cursors.HSplit
            Else
                .TipoDragging = TipoDragging.MoveLTInEditing
                PictureBox1.Cursor = Cursors.SizeAll
            End If
        End With
        MousePositionAtPrecedenteMouseMove_OnScreen = MousePosition
    End Sub

    ''' <summary>
    ''' Ctrl+Shift on a gauge starts dragging a link from the gauge to a grid cell (the drop is
    ''' handled by PictureBox_DragDrop); otherwise the left button resizes the box from its
    ''' bottom-right corner or moves it.
    ''' </summary>
    Private Sub GestioneInizioDragPortionReportImageBox(ByVal e As System.Windows.Forms.MouseEventArgs)
        With CurrentStateOfDocumentEditor
            If TypeOf .PortionOfReportObject_Current.ObjectInReportDocument Is MultiGauge AndAlso Control.ModifierKeys = (Keys.Control Or Keys.Shift) Then
                ObjectInReportDocument_DraggedGauge = DirectCast(.PortionOfReportObject_Current.ObjectInReportDocument, MultiGauge)
                .TipoDragging = TipoDragging.pLinkDrawing_in_corso
                PictureBox1.DoDragDrop(ObjectInReportDocument_DraggedGauge.KeyName_ObjectInReportDocument, DragDropEffects.Link)
                Exit Sub
            End If
        End With
        GestioneInizioDragMoveOResize(e)
    End Sub

    Private Sub GestioneInizioDragReportTextBox(ByVal e As System.Windows.Forms.MouseEventArgs)
        GestioneInizioDragMoveOResize(e)
    End Sub

    ''' <summary>
    ''' Within 8 page units of the bottom-right corner of the portion the drag resizes, elsewhere
    ''' it moves. Only the left button drags.
    ''' </summary>
    Private Sub GestioneInizioDragMoveOResize(ByVal e As System.Windows.Forms.MouseEventArgs)
        If e.Button <> MouseButtons.Left Then Exit Sub
        With CurrentStateOfDocumentEditor
            Dim R As Rectangle = .PortionOfReportObject_Current.ContainerRectangle
            Dim AngoloResize As New Rectangle(R.Right - 8, R.Bottom - 8, 16, 16)
            If AngoloResize.Contains(.MousePositionInPageCoordinates) Then
                .TipoDragging = TipoDragging.ResizeInEditing_in_corso
                PictureBox1.Cursor = Cursors.SizeNWSE
            Else
                .TipoDragging = TipoDragging.MoveLTInEditing
                PictureBox1.Cursor = Cursors.SizeAll
            End If
        End With
        MousePositionAtPrecedenteMouseMove_OnScreen = MousePosition
    End Sub

#End Region

#Region "Fine del drag"

    Private Sub GestioneMouseUpDraggingAppiglioOrizzontale(ByVal MessagingSystem As MessagingSystem, ByVal e As System.Windows.Forms.MouseEventArgs, ByVal diffXMouse As Integer, ByVal diffYMouse As Integer, ByVal AppiglioOrizzontale As AppiglioOrizzontale)
        If AppiglioOrizzontale Is Nothing Then Exit Sub
        AppiglioOrizzontale.Move(MessagingSystem, diffYMouse)
        AppiglioOrizzontale.ReportGridVisual.Portions_Invalidate()
        ReportDesignerForm.RigenerazioneSuperficiPagineConRidisegno(MessagingSystem, False, True)
        ReportDesignerForm.ReportDocument.ReportChanged_StatusOnly()
    End Sub

    Private Sub GestioneMouseUpDraggingAppiglioVerticale(ByVal MessagingSystem As MessagingSystem, ByVal e As System.Windows.Forms.MouseEventArgs, ByVal diffXMouse As Integer, ByVal diffYMouse As Integer, ByVal AppiglioVerticale As AppiglioVerticale)
        If AppiglioVerticale Is Nothing Then Exit Sub
        AppiglioVerticale.Move(MessagingSystem, diffXMouse)
        AppiglioVerticale.ReportGridVisual.Portions_Invalidate()
        ReportDesignerForm.RigenerazioneSuperficiPagineConRidisegno(MessagingSystem, False, True)
        ReportDesignerForm.ReportDocument.ReportChanged_StatusOnly()
    End Sub

    Private Sub GestioneMouseUpDraggingMove_PortionOfReportObject(ByVal MessagingSystem As MessagingSystem, ByVal e As System.Windows.Forms.MouseEventArgs, ByVal diffXMouse As Integer, ByVal diffYMouse As Integer, ByVal PortionOfReportObject As PortionOfReportObject)
        If PortionOfReportObject Is Nothing Then Exit Sub
        If diffXMouse = 0 AndAlso diffYMouse = 0 Then Exit Sub
        With PortionOfReportObject.ObjectInReportDocument
            .Move(MessagingSystem, diffXMouse, diffYMouse)
            .Portions_Invalidate()
        End With
        ReportDesignerForm.RigenerazioneSuperficiPagineConRidisegno(MessagingSystem, False, True)
        ReportDesignerForm.ReportDocument.ReportChanged_StatusOnly()
    End Sub

    ''' <summary>
    ''' Shift held at release keeps the proportions of the object.
    ''' </summary>
    Private Sub GestioneMouseUpDraggingResize_PortionOfReportObject(ByVal MessagingSystem As MessagingSystem, ByVal e As System.Windows.Forms.MouseEventArgs, ByVal diffXMouse As Integer, ByVal diffYMouse As Integer, ByVal PortionOfReportObject As PortionOfReportObject)
        If PortionOfReportObject Is Nothing Then Exit Sub
        If diffXMouse = 0 AndAlso diffYMouse = 0 Then Exit Sub
        With PortionOfReportObject.ObjectInReportDocument
            .Resize(MessagingSystem, diffXMouse, diffYMouse, Control.ModifierKeys = Keys.Shift)
            .Portions_Invalidate()
        End With
        ReportDesignerForm.RigenerazioneSuperficiPagineConRidisegno(MessagingSystem, False, True)
        ReportDesignerForm.ReportDocument.ReportChanged_StatusOnly()
    End Sub

#End Region

#Region "Mouse move e doppio click"

    ''' <summary>
    ''' During a drag, draws the outline the object, row or column would take if released now;
    ''' otherwise tracks what lies under the pointer (unless a context menu is open) and sets the
    ''' cursor for it.
    ''' </summary>
    Private Sub PictureBox_MouseMove_IC(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        With CurrentStateOfDocumentEditor
            Select Case .TipoDragging
                Case TipoDragging.No
                    If .SuspendStatusMonitoring Then Exit Sub
                    .SetupCurrentStateOfDocumentEditor_PageObjects(MessagingSystemForWinforms, False, True, 5)
                    If .AppiglioVerticaleCorrente IsNot Nothing Then
                        PictureBox1.Cursor = Cursors.VSplit
                    ElseIf .AppiglioOrizzontaleCorrente IsNot Nothing Then
                        PictureBox1.Cursor = Cursors.HSplit
                    ElseIf .PortionOfReportObject_Current IsNot Nothing Then
                        PictureBox1.Cursor = Cursors.Hand
                    Else
                        PictureBox1.Cursor = Cursors.Default
                    End If

                Case TipoDragging.MoveLTInEditing, TipoDragging.ResizeInEditing_in_corso, TipoDragging.AppiglioOrizzontaleInEditing, TipoDragging.AppiglioVerticaleInEditing
                    If .PortionOfReportObject_Current Is Nothing OrElse .ReportPageCorrente Is Nothing Then Exit Sub
                    Dim Scala As Double = ReportDesignerForm.ReportDocument.ScaleFactor_OnScreen
                    Dim Dx As Integer = MousePosition.X - .MousePositionAtMouseDown_OnScreen.X
                    Dim Dy As Integer = MousePosition.Y - .MousePositionAtMouseDown_OnScreen.Y
                    Dim R As Rectangle = .PortionOfReportObject_Current.ContainerRectangle
                    Dim RettangoloSchermo As New Rectangle(.ReportPageCorrente.X + CInt(R.X * Scala), .ReportPageCorrente.Y + CInt(R.Y * Scala), CInt(R.Width * Scala), CInt(R.Height * Scala))
                    Select Case .TipoDragging
                        Case TipoDragging.MoveLTInEditing
                            RettangoloSchermo.Offset(Dx, Dy)
                        Case TipoDragging.ResizeInEditing_in_corso
                            RettangoloSchermo.Width = Math.Max(1, RettangoloSchermo.Width + Dx)
                            RettangoloSchermo.Height = Math.Max(1, RettangoloSchermo.Height + Dy)
                        Case TipoDragging.AppiglioVerticaleInEditing
                            RettangoloSchermo = New Rectangle(.ReportPageCorrente.X + CInt(.AppiglioVerticaleCorrente.X * Scala) + Dx, RettangoloSchermo.Y, 1, RettangoloSchermo.Height)
                        Case TipoDragging.AppiglioOrizzontaleInEditing
                            RettangoloSchermo = New Rectangle(RettangoloSchermo.X, .ReportPageCorrente.Y + CInt(.AppiglioOrizzontaleCorrente.Y * Scala) + Dy, RettangoloSchermo.Width, 1)
                    End Select
                    Frame.RestorePreviousFrameSaveNew(RettangoloSchermo, 2)
                    Graphics.DrawRectangle(Pens.DodgerBlue, RettangoloSchermo)
                    PictureBox1.Image = Bitmap
                    PictureBox1.Refresh()
            End Select
        End With
        MousePositionAtPrecedenteMouseMove_OnScreen = MousePosition
    End Sub

    ''' <summary>
    ''' Opens the editor of the object under the pointer.
    ''' </summary>
    Private Sub PictureBox1_DoubleClick_IC()
        With CurrentStateOfDocumentEditor
            .SetupCurrentStateOfDocumentEditor_PageObjects(MessagingSystemForWinforms, False)
            If .PortionOfReportObject_Current Is Nothing Then Exit Sub
            .TipoDragging = TipoDragging.No
            .PortionOfReportObject_Current.ObjectInReportDocument.EditOggetto(FindForm(), ObjectInReportDocument_RemoteNotificationStatusChanged)
        End With
    End Sub

#End Region

End Class
