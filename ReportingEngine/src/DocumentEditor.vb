' Declares the fields of a Windows Forms UserControl marked as designer-generated. The fields are
' menu items, separators and a context menu strip held in WithEvents fields; public fields for
' editor state, project settings and a notification handler; and private fields grouped under a
' GDI+ region for rectangles, line sizes, a Graphics object, a Bitmap and mouse positions. With no
' initializers, each field starts at its type's default: Nothing for class types, empty for
' Rectangle and Point, zero for the Integer fields and False for the Boolean. Any code that reads
' a class-typed field must run after something assigns it.
Option Explicit On
Imports System.Data.SqlClient
Imports AppBasics
Imports AppBasics.Delegates_AppBasics
Imports AppBasics.AppConstants
Imports System.Object
Imports GDIRoutines
Imports ReportEngine.Delegates_ReportEngine

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class DocumentEditor
    Inherits System.Windows.Forms.UserControl

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Declaring these controls WithEvents lets methods bind to their events through Handles
    ''' clauses. Assigning a new instance to such a field moves those bindings from the old object
    ''' to the new one.
    ''' </summary>
    Friend WithEvents ToolStripMenuItemPageMenu_Multichart As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator59 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator60 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripMenuItemCollapseAllReportGrids As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItemExpandAllReportGrids As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItemCreateCloneMultigauge As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator61 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripMenuItemGenerateCloneMultiChart As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' ContextMenuStrip is the pop-up menu type, and this declaration alone sets neither which
    ''' control shows it nor which items it holds.
    ''' </summary>
    Friend WithEvents ContextMenuStripGraphicText As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents ToolStripMenuItemPageMenu_GraphicText As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator62 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator63 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripMenuItemCloneGraphicText As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator65 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripMenuItemSendToBackGraphicText As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItemBringToFrontGraphicText As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItemHideGraphicText As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator66 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripMenuItemRemoveGraphicText As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator64 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripMenuItemExportImageGraphicText As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItemCopyImageGraphicText As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItemInsertCommentTextBox As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItemCloneTextBox As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItemTransformIntoTextBox As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItemTransformIntoGraphicText As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator67 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripMenuItemExportToHTMLTable As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents StoreInMemoryDocumentVersionToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents StoreNowToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents RetrieveNowToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents RemoveStoredToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator40 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripMenuItemRefitRowsCols_All As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItemRefitRowsCols_Current As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator21 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripMenuItemBackgroundColor As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator10 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripMenuItemResetSpacesBetweenBlocks As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator12 As System.Windows.Forms.ToolStripSeparator

    ''' <summary>
    ''' This field is public, so any holder of the control can read or replace it. Declared without
    ''' New, it stays Nothing until assigned.
    ''' </summary>
    Public CurrentStateOfDocumentEditor As CurrentStateOfDocumentEditor

    ''' <summary>
    ''' This is a public field rather than an event, so each assignment replaces the previous value
    ''' instead of adding to it.
    ''' </summary>
    Public ObjectInReportDocument_RemoteNotificationStatusChanged As HandlerRealTimeInteraction

    Public ProjectSettings As ProjectSettings

#Region "  GDI+ "
    '####################################################################################################
    '########################## RETTANGOLO DI TRACKING GRAFICA ##########################
    '####################################################################################################

    '#########################################################################################
    'QUESTE SONO LE COORDINATE ASSOLUTE DEL RETTANGOLO MOBILE e degli assi
    '#########################################################################################
    Dim RettangoloMobile_OnScreen As Rectangle
    ''' <summary>
    ''' Rectangle is a structure, so these fields hold their own copies of assigned values. Until
    ''' first assigned, they read as rectangles with zero location and size.
    ''' </summary>
    Dim LineaVerticaleMobile As Rectangle
    Dim LineaOrizzontaleMobile As Rectangle
    Dim RettangoloAtMouseDown_OnScreen As Rectangle
    ''' <summary>
    ''' The % type character makes each of these four fields an Integer, each starting at 0.
    ''' </summary>
    Private SizeProfiloLineaDrag%, SizeSaveLineaDrag%, SizeProfiloRettangoloDrag%, SizeSaveRettangoloDrag%
    ''' <summary>
    ''' Graphics and Bitmap both hold GDI+ resources that are released through Dispose.
    ''' </summary>
    Dim Graphics As Graphics
    Dim Bitmap As Bitmap  'array of pixels
    Dim Frame As Frame  'Rectangle of report container

    Friend MessagingSystemForWinforms As MessagingSystemForWinforms 'for ToolTips-Notification Messages via Associated Control

    ''' <summary>
    ''' Point is a structure, so this field starts at (0,0) rather than Nothing until a position is
    ''' first stored.
    ''' </summary>
    Dim MousePositionAtPrecedenteMouseMove_OnScreen As Point  '(x,y)
    ''' <summary>
    ''' This MultiGauge reference is Nothing whenever no gauge is held in it.
    ''' </summary>
    Private ObjectInReportDocument_DraggedGauge As MultiGauge
    ''' <summary>
    ''' Like the other Rectangle fields, this starts as Rectangle.Empty until assigned.
    ''' </summary>
    Dim DragBoxFromMouseDown As Rectangle
    ''' <summary>
    ''' A Boolean field starts as False until code sets it.
    ''' </summary>
    Dim Initialized As Boolean
#End Region

    ''' <summary>
    ''' This public List is declared without New, so it is Nothing until assigned. A call such as
    ''' Add before then raises a NullReferenceException.
    ''' </summary>
    Public PagesVisible As List(Of ReportPage)
    'DocumentVersion STUFF
    Dim Snapshot As ReportDocument

End Class
