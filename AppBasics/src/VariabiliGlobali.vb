Imports System.Globalization

''' <summary>
''' Program-wide settings and shared objects. CaricamentoVariabiliGlobali fills the directories,
''' the system formats, the licence and the icon provider at start-up.
''' </summary>
Public Module VariabiliGlobali

    Public G_MyTab As String = vbTab
    ''' <summary>
    ''' Scratch buffer: each user empties it (Length = 0) before writing.
    ''' </summary>
    Public G_sb As New System.Text.StringBuilder

    Public G_ProgramInformation As ProgramInformation
    Public G_HardLicense As UserLicense

    Public G_DirectoryApplicazione As String
    Public G_DirectoryTemp As String

    ''' <summary>
    ''' Arguments of the command line, filled by the program at start-up.
    ''' </summary>
    Public G_CommandLine As List(Of String)
    ''' <summary>
    ''' User environment variable through which a second start hands its arguments to the first.
    ''' </summary>
    Public Const G_CommandLineVariableName As String = "TorviRelCommandLine"

    Public G_CultureUS As New CultureInfo("en-US")
    Public G_CultureIT As New CultureInfo("it-IT")
    Public G_CultureAsia As New CultureInfo("ja-JP")
    Public G_CultureInfoDateFormatSystem As CultureInfo = G_CultureUS
    Public G_CultureInfoNumberFormatSystem As CultureInfo = G_CultureUS
    Public G_NumberFormatSystem As PublicEnumerations.NumberFormat
    Public G_DateFormatSystem As PublicEnumerations.DateFormat

    ''' <summary>
    ''' Words that make a user value unsafe to put into SQL text (IsSecureValue).
    ''' </summary>
    Public G_ForbiddenWords As String() = {"DROP", "DELETE", "INSERT", "UPDATE", "ALTER", "CREATE", "TRUNCATE", "EXEC", "EXECUTE", "GRANT", "REVOKE", "MERGE", "--", ";"}

    Public G_ProviderIconeTreeview As ProviderIconeTreeview

    ''' <summary>
    ''' Name of the method that a compiled grid function exposes (GridFunction template).
    ''' </summary>
    Public Const G_NameFunction_GridFunction As String = "GridFunction"

    Public G_MyVBCodeProvider As System.CodeDom.Compiler.CodeDomProvider = New Stubs.VBCodeProvider

    Public G_APPBASIC_Location As String = System.Reflection.Assembly.GetExecutingAssembly.Location

    Public Function G_SenoAngoloInGradi(ByVal Gradi As Double) As Double
        Return Math.Sin(Gradi * Math.PI / 180)
    End Function

    Public Function G_CosenoAngoloInGradi(ByVal Gradi As Double) As Double
        Return Math.Cos(Gradi * Math.PI / 180)
    End Function

End Module
