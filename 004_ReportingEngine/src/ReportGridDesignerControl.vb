Imports System.Data.SqlClient
Imports AppBasics
Imports GDIRoutines
Imports System.ComponentModel

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class ReportGridDesignerControl
    Inherits System.Windows.Forms.UserControl

    'UserControl esegue l'override del metodo Dispose per pulire l'elenco dei componenti.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' disposing is False when the finalizer calls this, and managed objects must not be
        ' touched then. components stays Nothing when no container was created, so the check
        ' avoids a NullReferenceException.
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        ' The base call must run on both paths so the child controls and the window handle are
        ' released even when there is no components container.
        MyBase.Dispose(disposing)
    End Sub

    'Richiesto da Progettazione Windows Form
    Private components As System.ComponentModel.IContainer

    Friend WithEvents PanelSamplingRate_Repository As System.Windows.Forms.Panel
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents MyNumeric_UpDownSamplingRate_Repository As AppBasics.MyNumeric_UpDown
    Friend WithEvents CheckBoxRandomSample_Repository As System.Windows.Forms.CheckBox
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents CheckBoxKeepOpen As System.Windows.Forms.CheckBox
    Friend WithEvents LabelNumberOfRecordsInRepository As System.Windows.Forms.Label
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents LabelNumberOfRecordsRepository_Plugged As System.Windows.Forms.Label

    ''' <summary>
    ''' This has no initializer, so it is Nothing until a caller assigns it. Being a public field,
    ''' it can be replaced at any time without notice to the control.
    ''' </summary>
    Public ReportGridVisual As ReportGridVisual

    ''' <summary>
    ''' These five are created with the control and are never Nothing unless reassigned. Each is a
    ''' separate instance, so the state of one does not affect the others.
    ''' </summary>
    Private FunzionalitaMovimentoRettangolo1 As New FunzionalitaMovimentoRettangolo
    Private FunzionalitaMovimentoRettangolo2 As New FunzionalitaMovimentoRettangolo
    Private FunzionalitaMovimentoRettangolo3 As New FunzionalitaMovimentoRettangolo
    Private FunzionalitaMovimentoRettangolo4 As New FunzionalitaMovimentoRettangolo
    Private FunzionalitaMovimentoRettangolo5 As New FunzionalitaMovimentoRettangolo

    ''' <summary>
    ''' This field and NodoReportFieldCorrente both start as Nothing. They are separate fields, so
    ''' nothing keeps them in step. Code that sets one must set the other, or they will refer to
    ''' different items.
    ''' </summary>
    Private ReportFieldCorrente As ReportField
    Private NodoReportFieldCorrente As System.Windows.Forms.TreeNode

    ''' <summary>
    ''' This has no initializer, so it is Nothing until a caller assigns it.
    ''' </summary>
    Public ProjectSettings As ProjectSettings

    Private MessagingSystemForWinforms As MessagingSystemForWinforms

    ''' <summary>
    ''' A Boolean starts as False, so the control counts as not initialized until code sets this
    ''' flag.
    ''' </summary>
    Private Initialized As Boolean 'Indicates whether the control was already initialized

    Private InteractiveControls_SR As Boolean

    ''' <summary>
    ''' This is a public delegate field, not an event. Invoking it while it is Nothing throws, so
    ''' callers must check it first. Any holder can overwrite it and drop handlers already combined
    ''' into it.
    ''' </summary>
    Public ObjectInReportDocument_RemoteNotificationStatusChanged As Delegates_AppBasics.HandlerRealTimeInteraction

    ''' <summary>
    ''' This starts as Nothing. It is a separate field from LastTreeViewMouse, so the two can refer
    ''' to different tree views.
    ''' </summary>
    Private TreeViewCorrente As TreeView
    ''' <summary>
    ''' This is created with the control, so it is never Nothing unless reassigned. It is shared by
    ''' every tree view on the panel, which means only one drag and drop can be described at a time.
    ''' </summary>
    Private _InfoDragDrop As New InfoDragDrop

    Private LastTreeViewMouse As TreeView
    Private EmbeddedDataSourceManager As EmbeddedDataSourceManager

    ''' <summary>
    ''' Field initializers run before InitializeComponent. The New instances below therefore already
    ''' exist when the first designer-set property raises an event. Every control field stays
    ''' Nothing until InitializeComponent returns, so no control may be touched before that call.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Attaches the control to a grid and shows the grid's placement of fields in the tree views,
    ''' the reverse of ReportGridEngine.AcquisisciSerializzabiliDaInterfaccia: each node carries
    ''' its field in Tag.
    ''' </summary>
    Public Sub Initialize_ReportGridDesignerControl(ByVal MessagingSystemForWinforms As MessagingSystemForWinforms, ByVal ReportGridVisual As ReportGridVisual)
        Me.MessagingSystemForWinforms = MessagingSystemForWinforms
        Me.ReportGridVisual = ReportGridVisual
        With ReportGridVisual.ReportGridEngine
            CaricaTreeView(TreeViewDimensions, .OggettiFieldReportDimensionsInusate.OrderedSequence)
            CaricaTreeView(TreeViewMeasures, .OggettiFieldReportMeasuresInusate.OrderedSequence)
            CaricaTreeView(TreeViewGridFunctions, .OggettiFieldGridFunctionInusate.OrderedSequence)
            CaricaTreeView(TreeViewValueStacks, .OggettiFieldReportValueStacksInusate.OrderedSequence)
            CaricaTreeView(TreeViewOggettiFieldReportVerticalSection, .OggettiFieldReportDimensionColonnaSezionanti_Orig.OrderedSequence)
            CaricaTreeView(TreeViewOggettiFieldReportHorizontalSection, .OggettiFieldReportDimensionRigaSezionanti_Orig.OrderedSequence)
            CaricaTreeView(TreeViewVariabiliColonne, .OggettiFieldReportColonna_Orig.OrderedSequence)
            CaricaTreeView(TreeViewVariabiliRighe, .OggettiFieldReportRiga_Orig.OrderedSequence)
            CaricaTreeView(TreeViewVariabiliCross, .OggettiFieldReportCross.OrderedSequence)
        End With
        Initialized = True
    End Sub

    Private Sub CaricaTreeView(Of T As ReportField)(ByVal TreeView As TreeView, ByVal Fields As IEnumerable(Of T))
        TreeView.Nodes.Clear()
        For Each RF As ReportField In Fields
            Dim TreeNode As New TreeNode(RF.UserName)
            TreeView.Nodes.Add(TreeNode)
            RF.SetOnTreeNode(TreeNode, TreeView)
        Next
    End Sub

End Class
