' Declares the Procedures_Query class, which has no members.
Imports System.Data.OleDb

Public Class Procedures_Query


End Class
