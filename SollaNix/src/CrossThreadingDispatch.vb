Imports System.Threading

Friend Class CrossThreadingDispatch

	Private requests As New ListThreadSafe(Of CrossThreadingRequest)
	Private forProxyFunctionsWithErrorPassing As Boolean

	Private Class CrossThreadingRequest
		Public dele As [Delegate] = Nothing
		Public func As Func(Of Object) = Nothing
		Public target As Object = Nothing
		Public args As Object() = Nothing
		Public returnvalue As Object = Nothing
		Public callback As Action(Of Object) = Nothing
		Public callback_arg As Object = Nothing
		Public errOccurred As Boolean = False

		Public completed As New EventWaitHandle(False, EventResetMode.ManualReset)
	End Class

	Public Sub New(Optional ByVal forProxyFunctionsWithErrorPassing As Boolean = True)
		Me.forProxyFunctionsWithErrorPassing = forProxyFunctionsWithErrorPassing
	End Sub

	''' <summary>
	''' Blocks until the processing loop has run this request, so calling it from the loop's own
	''' thread never returns. The method is invoked on target, not on the delegate's own target, so
	''' pass the instance for instance methods.
	''' </summary>
	Public Function Invoke(ByRef errOccurred As Boolean, ByVal target As Object, ByVal func As [Delegate], ByVal ParamArray args As Object()) As Object
		Dim req As New CrossThreadingRequest
		req.dele = func
		req.target = target
		req.args = args

		requests.Push(req, -1)

		req.completed.WaitOne()
		req.completed.Close()

		errOccurred = Volatile.Read(req.errOccurred)

		Return Volatile.Read(req.returnvalue)
	End Function

	Public Sub InvokeNoWait(ByVal target As Object, ByVal func As [Delegate], ByVal ParamArray args As Object())
		Dim req As New CrossThreadingRequest
		req.dele = func
		req.target = target
		req.args = args

		requests.Push(req, -1)
		' shouldn't do callback here as we didn't wait for return value in Invoke and with InvokeNoWait we won't wait for callback to happen
	End Sub

	Public Sub InvokeNoWait(ByVal func As Func(Of Object))
		Dim req As New CrossThreadingRequest
		req.func = func

		requests.Push(req, -1)
		' shouldn't do callback here as we didn't wait for return value in Invoke and with InvokeNoWait we won't wait for callback to happen
	End Sub

	Public Sub InvokeNoWaitWithCallback(ByVal target As Object, ByVal func As [Delegate], ByVal callback As Action(Of Object), ByVal callback_arg As Object, ByVal ParamArray args As Object())
		Dim req As New CrossThreadingRequest
		req.dele = func
		req.target = target
		req.args = args
		req.callback = callback
		req.callback_arg = callback_arg

		requests.Push(req, -1)
	End Sub

	''' <summary>
	''' Handles at most one queued request and returns True only if it took one, so a loop can call
	''' it until it returns False.
	''' </summary>
	Public Function ProcessInvoke() As Boolean
		Dim ret = False
		Try
			Dim req = requests.Pop(0)
			If req IsNot Nothing Then
				ret = True

				Try
					If req.dele IsNot Nothing Then
						' Reflection wraps exceptions from the called method in
						' TargetInvocationException, and throws its own when the arguments or
						' target do not fit the method; the Catch below turns either into
						' errOccurred, so a waiting Invoke is still released.
						Volatile.Write(req.returnvalue, req.dele.Method.Invoke(req.target, req.args))
					ElseIf req.func IsNot Nothing Then
						Volatile.Write(req.returnvalue, req.func.Invoke())
					End If
				Catch ex As Exception
					Volatile.Write(req.errOccurred, True)
					Log_Error(req.dele?.Method.Name)
				End Try

				' The callback runs even after a failed call and gets callback_arg, not the return
				' value; its exceptions are swallowed.
				If req.callback IsNot Nothing Then
					Try
						req.callback(req.callback_arg)
					Catch
					End Try
				End If

				' Set comes last so a waiting Invoke sees the return value and error flag already
				' written.
				req.completed.Set()
			End If
		Catch
			Log_Error("")
		End Try

		Return ret
	End Function

End Class
