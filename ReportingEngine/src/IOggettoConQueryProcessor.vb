Imports AppBasics

''' <summary>
''' A partition or stem of a join path: the query processor that writes its SQL and the query it
''' wrote.
''' </summary>
Public Interface IOggettoConQueryProcessor
    Property QueryProcessor() As QueryProcessor
    Property DBQuery() As DBQuery
End Interface
