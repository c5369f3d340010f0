Imports AppBasics

''' <summary>
''' Page size, orientation, margins, page numbering and page background of a report document. Sizes
''' and margins are in hundredths of an inch, the unit of the printer graphics and of the page
''' surfaces on screen at scale 1. PageW_Physical and PageH_Physical are the portrait sizes of the
''' sheet; RicalcolaMisure turns them, the orientation and the margins into the derived measures
''' (PageWidth, PageHeight, the margin lines and SizeAreaTraMargini) that the page objects read.
''' </summary>
<Serializable()> Public Class ReportPageSettings

    ''' <summary>
    ''' Not serialized: Restore_ReportPageSettings sets it again.
    ''' </summary>
    <NonSerialized()> Public ReportDocument As ReportDocument
    <NonSerialized()> Private _StatusChanged As Boolean

    Public IsLandscape As Boolean
    Public PageW_Physical As Integer
    Public PageH_Physical As Integer
    Public MarginTop As Integer
    Public MarginLeft As Integer
    Public MarginBottom As Integer
    Public MarginRight As Integer

    Public ShowPageNumbers As Boolean
    Public ShowVerticalPageNumbers As Boolean
    Public ShowHorizontalPageNumbers As Boolean
    ''' <summary>
    ''' Position of the page number, as a percentage of the page width and height.
    ''' </summary>
    Public PercentageX As Integer
    Public PercentageY As Integer
    Public DrawStylePageNumbers As DrawStyle

    Public DrawStyleBackGround As DrawStyle
    Public UseBackGround_Screen As Boolean
    Public UseBackGround_Print As Boolean
    Public UseBackGround_Web As Boolean

    ' Derived measures, rebuilt by RicalcolaMisure.
    Public PageWidth As Integer
    Public PageHeight As Integer
    Public XMarginLeft As Integer
    Public XMarginRight As Integer
    Public YMarginTop As Integer
    Public YMarginBottom As Integer
    Public SizeAreaTraMargini As Size

    Public Sub New(ByVal ReportDocument As ReportDocument)
        Me.ReportDocument = ReportDocument
    End Sub

    Public Property StatusChanged() As Boolean
        Get
            Return _StatusChanged
        End Get
        Set(ByVal value As Boolean)
            _StatusChanged = value
        End Set
    End Property

    ''' <summary>
    ''' A4 portrait with half-inch margins, page numbers off (centred near the bottom when turned
    ''' on) and a white page background that is not painted.
    ''' </summary>
    Public Sub SettaReportPageSettingsDefault()
        IsLandscape = False
        PageW_Physical = 827
        PageH_Physical = 1169
        MarginTop = 50
        MarginLeft = 50
        MarginBottom = 50
        MarginRight = 50
        ShowPageNumbers = False
        ShowVerticalPageNumbers = True
        ShowHorizontalPageNumbers = True
        PercentageX = 50
        PercentageY = 97
        DrawStylePageNumbers = New DrawStyle
        With DrawStylePageNumbers
            .Font = New Font("Arial", 12, FontStyle.Regular, GraphicsUnit.Pixel)
            .Forecolor = Color.Black
            .BackColor = Color.White
            .OpacityPercentage_Forecolor = 100
            .OpacityPercentage_BackColor = 100
            .ShowBackColor = False
            .RecomputeFormatFlags_CreateBrushesAndPens()
        End With
        DrawStyleBackGround = New DrawStyle
        With DrawStyleBackGround
            .BackColor = Color.White
            .OpacityPercentage_BackColor = 100
            .ShowBackColor = False
            .RecomputeFormatFlags_CreateBrushesAndPens()
        End With
        UseBackGround_Screen = True
        UseBackGround_Print = True
        UseBackGround_Web = True
        RicalcolaMisure()
    End Sub

    ''' <summary>
    ''' Landscape swaps the two physical sizes. The margin lines are absolute positions on the page:
    ''' with an A4 portrait page and 50 on every side, the printable area runs from 50 to 777 across
    ''' and from 50 to 1119 down.
    ''' </summary>
    Public Sub RicalcolaMisure()
        If IsLandscape Then
            PageWidth = PageH_Physical
            PageHeight = PageW_Physical
        Else
            PageWidth = PageW_Physical
            PageHeight = PageH_Physical
        End If
        XMarginLeft = MarginLeft
        XMarginRight = PageWidth - MarginRight
        YMarginTop = MarginTop
        YMarginBottom = PageHeight - MarginBottom
        SizeAreaTraMargini = New Size(XMarginRight - XMarginLeft, YMarginBottom - YMarginTop)
    End Sub

    Public Sub Backup_ReportPageSettings()
        If DrawStylePageNumbers IsNot Nothing Then DrawStylePageNumbers.Backup_DrawStyle()
        If DrawStyleBackGround IsNot Nothing Then DrawStyleBackGround.Backup_DrawStyle()
    End Sub

    ''' <summary>
    ''' Reattaches the document, rebuilds the brushes of the two styles and the derived measures.
    ''' </summary>
    Public Sub Restore_ReportPageSettings(ByVal MessagingSystem As MessagingSystem, ByVal ReportDocument As ReportDocument)
        Me.ReportDocument = ReportDocument
        If DrawStylePageNumbers IsNot Nothing Then DrawStylePageNumbers.Restore_DrawStyle(MessagingSystem, New RuntimeLinks_DrawStyle(Nothing))
        If DrawStyleBackGround IsNot Nothing Then DrawStyleBackGround.Restore_DrawStyle(MessagingSystem, New RuntimeLinks_DrawStyle(Nothing))
        RicalcolaMisure()
    End Sub

End Class
