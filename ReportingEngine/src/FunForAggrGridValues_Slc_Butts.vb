' Hosts a selector control for functions that aggregate grid values, with buttons that add, view
' or edit, clone and remove those functions. The public fields must be set first.
' Initialize_FunctionForAggregation_Selector_WithButtonsControl copies them into the inner
' selector, initializes the selector with the messaging system, and only then marks this control
' as initialized. Each button handler does nothing before that point. Otherwise it runs one
' selector call between StartMessagingLoop and CloseMessagingLoop, and stores any exception as
' expanded error text.
Imports AppBasics

Public Class FunForAggrGridValues_Slc_Butts

    ''' <summary>
    ''' Copied to the inner selector once, during initialization. Assign it and the handler fields
    ''' below beforehand, because later assignments here are not passed on.
    ''' </summary>
    Public IObjectWithFunctionForAggregationOfGridValuesKeyName As IObjectWithFunForAggrGridValuesKeyName
    Public FunctionForAggregation_Added As EventHandler
    Public FunctionForAggregation_Removed As EventHandler
    Public FunctionForAggregation_RemoteNotificationStatusChanged As EventHandler
    Public FunctionForAggregation_SelezioneChanged As EventHandler

    ''' <summary>
    ''' Also copied to the selector only at initialization.
    ''' </summary>
    Public UseUserDefinedFunctions As Boolean
    Private MessagingSystemForWinforms As MessagingSystemForWinforms
    Private Initialized As Boolean

    Private InteractiveControls_SR As Boolean

    ''' <summary>
    ''' The selector's fields are filled before its own initialize call, so it starts with these
    ''' settings and callbacks. Initialized is set last, so if the selector's initialization throws,
    ''' the buttons stay inert.
    ''' </summary>
    Public Sub Initialize_FunctionForAggregation_Selector_WithButtonsControl(ByVal MessagingSystemForWinforms As MessagingSystemForWinforms)
        Me.MessagingSystemForWinforms = MessagingSystemForWinforms

        With Me.FunctionForAggregationOfGridValues_SelectorControl1
            .UseUserDefinedFunctions = Me.UseUserDefinedFunctions
            .IObjectWithFunctionForAggregationOfGridValuesKeyName = Me.IObjectWithFunctionForAggregationOfGridValuesKeyName
            .FunctionForAggregation_Added = Me.FunctionForAggregation_Added
            .FunctionForAggregation_Removed = Me.FunctionForAggregation_Removed
            .FunctionForAggregation_RemoteNotificationStatusChanged = Me.FunctionForAggregation_RemoteNotificationStatusChanged
            .FunctionForAggregation_SelezioneChanged = Me.FunctionForAggregation_SelezioneChanged

            .Initialize_FunctionForAggregation_SelectorControl(Me.MessagingSystemForWinforms)
        End With

        Me.Initialized = True
    End Sub

    ''' <summary>
    ''' Handles the ButtonAddNewEffect click. The Finally block closes the messaging loop whether
    ''' the selector call succeeds or throws, so every Start is matched by a Close.
    ''' </summary>
    Private Sub ButtonAddNewStyle_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonAddNewEffect.Click
        If Not Me.Initialized Then Return

        Try
            Me.MessagingSystemForWinforms.StartMessagingLoop()

            With Me.FunctionForAggregationOfGridValues_SelectorControl1
                .AddNewUserFunctionForAggregation()
            End With

        Catch ex As Exception
            ' The error is kept on the messaging system instead of being rethrown, so nothing
            ' propagates out of the click handler.
            Me.MessagingSystemForWinforms.StoreMultilineErrorText(Procedures_Application.ExpandException(ex))

        Finally
            Me.MessagingSystemForWinforms.CloseMessagingLoop()

        End Try
    End Sub

    Private Sub ButtonViewEditFunction_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonViewEditEffect.Click
        If Not Me.Initialized Then Return

        Try
            Me.MessagingSystemForWinforms.StartMessagingLoop()

            Me.FunctionForAggregationOfGridValues_SelectorControl1.ViewEditFunction()

        Catch ex As Exception
            Me.MessagingSystemForWinforms.StoreMultilineErrorText(Procedures_Application.ExpandException(ex))

        Finally
            Me.MessagingSystemForWinforms.CloseMessagingLoop()

        End Try
    End Sub

    Private Sub ButtonCloneFunction_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonCloneEffect.Click
        If Not Me.Initialized Then Return

        Try
            Me.MessagingSystemForWinforms.StartMessagingLoop()

            Me.FunctionForAggregationOfGridValues_SelectorControl1.Clone_FunctionForAggregation()

        Catch ex As Exception
            Me.MessagingSystemForWinforms.StoreMultilineErrorText(Procedures_Application.ExpandException(ex))

        Finally
            Me.MessagingSystemForWinforms.CloseMessagingLoop()

        End Try
    End Sub

    ''' <summary>
    ''' Uses the same guard, loop and error handling as the other buttons, here calling the
    ''' selector's RemoveFunction.
    ''' </summary>
    Private Sub ButtonRemoveFunction_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonRemoveEffect.Click
        If Not Me.Initialized Then Return

        Try
            Me.MessagingSystemForWinforms.StartMessagingLoop()

            Me.FunctionForAggregationOfGridValues_SelectorControl1.RemoveFunction()

        Catch ex As Exception
            Me.MessagingSystemForWinforms.StoreMultilineErrorText(Procedures_Application.ExpandException(ex))

        Finally
            Me.MessagingSystemForWinforms.CloseMessagingLoop()

        End Try
    End Sub

End Class
