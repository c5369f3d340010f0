''' <summary>
''' The form a graphic text keeps (GraphicText.GraphicTextEditorForm), which removing the object
''' disposes. A graphic text is edited with the image box properties (GraphicText.EditOggetto), so
''' nothing opens this form and it holds no members of its own.
''' </summary>
Public Class GraphicTextEditorForm
    Inherits System.Windows.Forms.Form
End Class
