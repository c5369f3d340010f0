' Wraps an aggregation-function selector control with four buttons that add, view or edit, clone
' and remove functions. The caller sets the public fields first, then calls the initialize method,
' which copies them onto the inner selector control and hands it the messaging system. Each button
' handler does nothing until initialization has finished. Otherwise it runs the inner control's
' action inside a messaging loop that records any exception text and is closed in every case.
Imports AppBasics

Public Class FunForAggr_Slc_Butts

    Public IObjectWithFunctionForAggregationKeyName As IObjectWithFunctionForAggregationKeyName

    ''' <summary>
    ''' These handlers are copied onto the inner control only during initialization, so assigning
    ''' them afterwards does not reach it.
    ''' </summary>
    Public FunctionForAggregation_Added As EventHandler
    Public FunctionForAggregation_Removed As EventHandler
    Public FunctionForAggregation_RemoteNotificationStatusChanged As EventHandler
    Public FunctionForAggregation_SelezioneChanged As EventHandler

    Public UseUserDefinedFunctions As Boolean

    Private MessagingSystemForWinforms As AppBasics.MessagingSystemForWinforms

    ' this flag is true when the system is initialized
    Private Initialized As Boolean

    Private InteractiveControls_SR As Boolean

#Region " Initialize and Uninitialize "

    ''' <summary>
    ''' Must run once before the buttons do anything. The same messaging system is kept here for the
    ''' button handlers and is also passed to the inner control.
    ''' </summary>
    Public Sub Initialize_FunctionForAggregation_Selector_WithButtonsControl( _
                ByVal MessagingSystemForWinforms As AppBasics.MessagingSystemForWinforms)

        Me.MessagingSystemForWinforms = MessagingSystemForWinforms

        With Me.FunctionForAggregation_SelectorControl1

            .UseUserDefinedFunctions = Me.UseUserDefinedFunctions

            .IObjectWithFunctionForAggregationKeyName = Me.IObjectWithFunctionForAggregationKeyName
            .FunctionForAggregation_Added = Me.FunctionForAggregation_Added
            .FunctionForAggregation_Removed = Me.FunctionForAggregation_Removed
            .FunctionForAggregation_RemoteNotificationStatusChanged = Me.FunctionForAggregation_RemoteNotificationStatusChanged
            .FunctionForAggregation_SelezioneChanged = Me.FunctionForAggregation_SelezioneChanged

            .Initialize_FunctionForAggregation_SelectorControl(Me.MessagingSystemForWinforms)

        End With

        ' This is set only after the inner control's initialization returns. If that call throws,
        ' every button stays inert.
        Me.Initialized = True

        Exit Sub

    End Sub

#End Region

    ''' <summary>
    ''' Handles ButtonAddNewEffect clicks and passes the request to the inner control's add routine.
    ''' </summary>
    Private Sub ButtonAddNewStyle_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonAddNewEffect.Click

        ' useful flag
        If Not Me.Initialized Then Exit Sub

        Try

            ' The loop is opened before the action so that messages raised during it are gathered.
            ' Finally closes it even after an error.
            Me.MessagingSystemForWinforms.StartMessagingLoop()

            Me.FunctionForAggregation_SelectorControl1.AddNewUserFunctionForAggregation()

        Catch ex As Exception

            ' The exception is not rethrown. Its expanded text is stored in the messaging system
            ' instead, so the click handler itself ends normally.
            Me.MessagingSystemForWinforms.StoreMultilineErrorText(Procedures_Application.ExpandException(ex))

        Finally

            Me.MessagingSystemForWinforms.CloseMessagingLoop()

        End Try
    End Sub
    ''' <summary>
    ''' Handles ButtonViewEditEffect clicks with the same loop and error handling, calling the inner
    ''' control's view/edit routine.
    ''' </summary>
    Private Sub ButtonViewEditFunction_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonViewEditEffect.Click

        ' useful flag
        If Not Me.Initialized Then Exit Sub

        Try

            Me.MessagingSystemForWinforms.StartMessagingLoop()

            Me.FunctionForAggregation_SelectorControl1.ViewEditFunction()

        Catch ex As Exception

            Me.MessagingSystemForWinforms.StoreMultilineErrorText(Procedures_Application.ExpandException(ex))

        Finally

            Me.MessagingSystemForWinforms.CloseMessagingLoop()

        End Try

    End Sub
    ''' <summary>
    ''' Handles ButtonCloneEffect clicks and calls the inner control's clone routine.
    ''' </summary>
    Private Sub ButtonCloneFunction_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonCloneEffect.Click

        ' useful flag
        If Not Me.Initialized Then Exit Sub

        Try

            Me.MessagingSystemForWinforms.StartMessagingLoop()

            Me.FunctionForAggregation_SelectorControl1.Clone_FunctionForAggregation()

        Catch ex As Exception

            Me.MessagingSystemForWinforms.StoreMultilineErrorText(Procedures_Application.ExpandException(ex))

        Finally

            Me.MessagingSystemForWinforms.CloseMessagingLoop()

        End Try

    End Sub
    ''' <summary>
    ''' Handles ButtonRemoveEffect clicks and calls the inner control's remove routine.
    ''' </summary>
    Private Sub ButtonRemoveFunction_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonRemoveEffect.Click

        ' useful flag
        If Not Me.Initialized Then Exit Sub

        Try

            Me.MessagingSystemForWinforms.StartMessagingLoop()

            Me.FunctionForAggregation_SelectorControl1.RemoveFunction()

        Catch ex As Exception

            Me.MessagingSystemForWinforms.StoreMultilineErrorText(Procedures_Application.ExpandException(ex))

        Finally

            Me.MessagingSystemForWinforms.CloseMessagingLoop()

        End Try

    End Sub

End Class
