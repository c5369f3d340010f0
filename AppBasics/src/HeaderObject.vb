Imports System.Runtime.Serialization.Formatters.Binary

''' <summary>
''' LettoreDaFile.ReadBinary deserializes this object first from a binary file and stamps
''' LastReadDate on it.
''' </summary>
<Serializable()> Public Class HeaderObject

    Public Application As String = "TorviRel"
    Public TypeOfFile As PublicEnumerations.TypeOfFile
    Public LastReadDate As Date
    Public LastWriteDate As Date
    Public VersionDate As Date


End Class
