' Holds the universe of objects and relationships together with two dictionaries of user schemas.
' NewIfNothingOrElseClear takes the variable ByRef: when it is Nothing it gets a new instance,
' otherwise the existing instance is emptied in place, and every other holder sees it emptied.
Imports AppBasics

Public Class DBStructure

    Public UniverseOfDBItems As UniverseOfDBItems

    Public DBSchemasUtente As DictionaryX(Of String, DBSchema)
    Public DBSchemasUtenteAttivi As DictionaryX(Of String, DBSchema)

    Public Shared Sub NewIfNothingOrElseClear(ByRef DBStructure As DBStructure)

        If DBStructure Is Nothing Then

            DBStructure = New DBStructure

        Else

            DBStructure.Clear()

        End If

    End Sub

    Public Sub Clear()

        ' Empties the collections but keeps the universe and the dictionary objects themselves;
        ' any that are missing are skipped.
        If UniverseOfDBItems IsNot Nothing Then

            With UniverseOfDBItems
                If .DBObjects IsNot Nothing Then .DBObjects.Clear()
                If .DBRelationships IsNot Nothing Then .DBRelationships.Clear()
            End With

        End If

        If Me.DBSchemasUtente IsNot Nothing Then DBSchemasUtente.Clear()

        If Me.DBSchemasUtenteAttivi IsNot Nothing Then DBSchemasUtenteAttivi.Clear()


    End Sub

End Class
