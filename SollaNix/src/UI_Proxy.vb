''' <summary>
''' Routes updates for the queue-status toolbar button and ribbon button through the main thread.
''' Each public setter asks Extensions.AssertMainThread(False) whether it is already on that thread.
''' If it is, the setter writes the property on AddinModule_Ref directly. Otherwise it wraps itself
''' in the matching private delegate and hands that, with its one argument, to the shared
''' UI_Dispatch, so the same method runs again on the main thread and takes the direct branch. All
''' six setters follow this pattern and differ only in the control and the property they change.
''' </summary>
Friend Module UI_Proxy

    ''' <summary>
    ''' Every setter below shares this one dispatcher, created once for the module.
    ''' </summary>
    Public UI_Dispatch As New CrossThreadingDispatch(True)

    ''' <summary>
    ''' Each delegate matches one public setter's signature, so that setter can be passed to
    ''' UI_Dispatch.Invoke with its argument packed into an Object array.
    ''' </summary>
    Private Delegate Sub _AdxRibbonButton_QueueStatus_Caption(text As String)
    Private Delegate Sub _AdxRibbonButton_QueueStatus_Pressed(pressed As Boolean)
    Private Delegate Sub _AdxRibbonButton_QueueStatus_ScreenTip(text As String)
    Private Delegate Sub _Toolbar_QueueStatus_Caption(text As String)
    Private Delegate Sub _Toolbar_QueueStatus_State(state As AddinExpress.MSO.ADXMsoButtonState)
    Private Delegate Sub _Toolbar_QueueStatus_TooltipText(text As String)

#Region "Status Bar Items"
    Public Sub Toolbar_QueueStatus_Caption(text As String)
        If Not Extensions.AssertMainThread(False) Then
            Dim b As Boolean = False
            ' The delegate points back at this method, so the dispatched call must find itself on
            ' the main thread or it would dispatch again.
            Dim e As Object = UI_Dispatch.Invoke(b, Nothing, New _Toolbar_QueueStatus_Caption(AddressOf Toolbar_QueueStatus_Caption), New Object() {text})
            ' If b is True after Invoke, the setter raises VB run-time error 5 on the calling
            ' thread instead of applying the caption.
            If b Then Err.Raise(5, , "Proxy Error")
        Else
            ' This assignment runs only on the main thread.
            AddinModule_Ref.Toolbar_QueueStatus.Caption = text
        End If

    End Sub
    Public Sub AdxRibbonButton_QueueStatus_Caption(text As String)
        If Not Extensions.AssertMainThread(False) Then
            Dim b As Boolean = False
            Dim e As Object = UI_Dispatch.Invoke(b, Nothing, New _AdxRibbonButton_QueueStatus_Caption(AddressOf AdxRibbonButton_QueueStatus_Caption), New Object() {text})
            If b Then Err.Raise(5, , "Proxy Error")
        Else
            AddinModule_Ref.AdxRibbonButton_QueueStatus.Caption = text
        End If

    End Sub

    Public Sub Toolbar_QueueStatus_State(state As AddinExpress.MSO.ADXMsoButtonState)
        If Not Extensions.AssertMainThread(False) Then
            Dim b As Boolean = False
            ' The enum value travels boxed in the Object array, the same way the text and Boolean
            ' arguments do.
            Dim e As Object = UI_Dispatch.Invoke(b, Nothing, New _Toolbar_QueueStatus_State(AddressOf Toolbar_QueueStatus_State), New Object() {state})
            If b Then Err.Raise(5, , "Proxy Error")
        Else
            AddinModule_Ref.Toolbar_QueueStatus.State = state
        End If

    End Sub
    Public Sub AdxRibbonButton_QueueStatus_Pressed(pressed As Boolean)
        If Not Extensions.AssertMainThread(False) Then
            Dim b As Boolean = False
            Dim e As Object = UI_Dispatch.Invoke(b, Nothing, New _AdxRibbonButton_QueueStatus_Pressed(AddressOf AdxRibbonButton_QueueStatus_Pressed), New Object() {pressed})
            If b Then Err.Raise(5, , "Proxy Error")
        Else
            AddinModule_Ref.AdxRibbonButton_QueueStatus.Pressed = pressed
        End If

    End Sub

    Public Sub Toolbar_QueueStatus_TooltipText(text As String)
        If Not Extensions.AssertMainThread(False) Then
            Dim b As Boolean = False
            Dim e As Object = UI_Dispatch.Invoke(b, Nothing, New _Toolbar_QueueStatus_TooltipText(AddressOf Toolbar_QueueStatus_TooltipText), New Object() {text})
            If b Then Err.Raise(5, , "Proxy Error")
        Else
            AddinModule_Ref.Toolbar_QueueStatus.TooltipText = text
        End If

    End Sub

    Public Sub AdxRibbonButton_QueueStatus_ScreenTip(text As String)
        If Not Extensions.AssertMainThread(False) Then
            Dim b As Boolean = False
            ' The same pattern is used, and a dispatch failure surfaces to whichever thread called
            ' this setter.
            Dim e As Object = UI_Dispatch.Invoke(b, Nothing, New _AdxRibbonButton_QueueStatus_ScreenTip(AddressOf AdxRibbonButton_QueueStatus_ScreenTip), New Object() {text})
            If b Then Err.Raise(5, , "Proxy Error")
        Else
            AddinModule_Ref.AdxRibbonButton_QueueStatus.ScreenTip = text
        End If

    End Sub

#End Region


End Module
