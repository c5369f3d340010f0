Option Strict Off
Imports System.Data.OleDb

Imports AppBasics.PublicEnumerations
Imports AppBasics.ProjectSettings

#Region "Codice compilato in linea "


#End Region
