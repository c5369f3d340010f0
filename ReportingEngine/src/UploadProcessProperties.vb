Imports AppBasics

''' <summary>
''' Serializable because the serializable DBLoadTask holds an instance of it as a field.
''' </summary>
<Serializable()> Public Class UploadProcessProperties

    Public UploadTables As Boolean = True
    Public RunTheJoin As Boolean = True
    Public JoinTableName As String = "NewTable"
    Public ActionIfTableExists As PublicEnumerations.ActionIfTableExists = PublicEnumerations.ActionIfTableExists.DoNotTouchTable
    Public BackgroundThread As Boolean
    ' Option initially set only from calling API, no GUI ( so far, set it in LoopAzioni with public option )
    Public DumpFileMode As Boolean
    Public NameFileDump As String

End Class
