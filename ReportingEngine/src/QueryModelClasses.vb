' Holds the default settings for compiling code at runtime: a block of Imports statements and a
' list of assembly file names to reference, plus an empty links class named by RestoreLinksType.
' GroupOfValues keeps a set of string values with an Active flag and a SubstituteValue string.
Option Infer Off
Option Explicit On
Imports System.Collections
Imports System.Collections.Generic
Imports System.Data.SqlClient
#Region "Opzioni di compilazione"

<Serializable()> Public Class CompileOptions
    Implements AppBasics.IoggettoInteractive
#Region "Interface"

    ''' <summary>
    ''' Not serialized, so a loaded instance starts unchanged; the setter only stores the value.
    ''' </summary>
    <NonSerialized()> Private _StatusChanged As Boolean
    Private _ItsFirstTimeEdit As Boolean = True

    Public Property StatusChanged() As Boolean Implements AppBasics.IoggettoInteractive.StatusChanged
        Get
            Return _StatusChanged
        End Get
        Set(ByVal Value As Boolean)
            _StatusChanged = Value
        End Set
    End Property

    Public Property ItsFirstTimeEdit() As Boolean Implements AppBasics.IoggettoInteractive.ItsFirstTimeEdit
        Get
            Return _ItsFirstTimeEdit
        End Get
        Set(ByVal value As Boolean)
            _ItsFirstTimeEdit = value
        End Set
    End Property
#End Region

    ''' <summary>
    ''' Lines are joined by CRLF with no trailing break, so text appended after the last Imports
    ''' needs its own line break.
    ''' </summary>
    Public CompileImports As String = "Imports System" & vbCrLf &
            "Imports Microsoft.VisualBasic" & vbCrLf &
            "Imports System.Collections" & vbCrLf &
            "Imports System.Collections.Generic" & vbCrLf &
            "Imports System.Data" & vbCrLf &
            "Imports System.Diagnostics" & vbCrLf &
            "Imports AppBasics" & vbCrLf &
            "Imports ReportingEngine" & vbCrLf &
            "imports System.Web"

    Public References As New List(Of String)

    ''' <summary>
    ''' Every new instance starts with these seven references; nothing stops duplicates if callers
    ''' add one again.
    ''' </summary>
    Public Sub New()
        References.Add("System.dll")
        References.Add("System.Windows.Forms.dll")
        References.Add("Microsoft.VisualBasic.dll")
        References.Add("System.Drawing.dll")
        References.Add("System.data.dll")
        References.Add("System.xml.dll")

        References.Add("System.Web.dll")
    End Sub

    ''' <summary>
    ''' Backup and Restore do nothing here and are overridable; Restore ignores both arguments.
    ''' </summary>
    Public Overridable Sub Backup() Implements AppBasics.IoggettoInteractive.Backup
    End Sub

    Public Overridable Sub Restore(ByVal MessagingSystem As AppBasics.MessagingSystem, ByVal RuntimeLinks As Object) Implements AppBasics.IoggettoInteractive.Restore
    End Sub
    Public Overridable ReadOnly Property RestoreLinksType() As System.Type Implements AppBasics.IoggettoInteractive.RestoreLinksType
        Get
            Return GetType(ReportingEngine.RuntimeLinks_CompileOptions)
        End Get
    End Property
End Class

#End Region

#Region "RuntimeLinks"
Public Class RuntimeLinks_CompileOptions

End Class
#End Region

<Serializable()> Public Class GroupOfValues
    Public Active As Boolean = True
    ''' <summary>
    ''' Left Nothing by the constructor; it must be assigned before values are added or looked up.
    ''' </summary>
    Public ValuesInGroup As Dictionary(Of String, Boolean)
    Public SubstituteValue As String
    <NonSerialized()> Public StatusChanged As Boolean

    Public Sub New()
    End Sub
End Class
