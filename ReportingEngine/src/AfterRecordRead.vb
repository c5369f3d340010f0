Imports AppBasics

''' <summary>
''' Called by DBDataSourceRecordProvider for each record it reads (after the ETL transformation,
''' when there is one).
''' </summary>
Public Delegate Sub AfterRecordRead(ByVal MessagingSystem As MessagingSystem, ByRef Record As Object())
