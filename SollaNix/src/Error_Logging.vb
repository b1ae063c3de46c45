''' <summary>
''' Reports the error currently held in the VB Err object. When Err.Number is -2147221227, it only
''' shows a message box warning of a possibly offline server. Otherwise, if LOGGING_ENABLED is set,
''' it builds a report from the error number, the exception message and stack trace, the base
''' exception when its trace differs, and any caller text; with no exception recorded, the report
''' uses the current Environment stack trace instead. LOGGING_MSGBOX chooses between showing that
''' report and appending it, with the assembly version and time, to SollaNix.log under apppath. Any
''' exception raised inside is swallowed, so Catch blocks can call it freely.
''' </summary>
Module Error_Logging
    Public Sub Log_Error(Optional ByVal log_text As String = "")
        Try
            Dim this_app_version As String = System.Reflection.Assembly.GetExecutingAssembly().GetName().Version.ToString
            Dim ex As Exception = Err.GetException

            Dim base_ex As Exception = Nothing
            Dim stack_trace As String = ""
            Dim base_stack_trace As String = ""
            If Not ex Is Nothing Then
                stack_trace = ex.StackTrace
                base_ex = ex.GetBaseException
                base_stack_trace = base_ex.StackTrace
            End If
            '/******** Adding in override to handle Exchange Server Offline *******/  
            If Err.Number = -2147221227 Then
                MsgBox("Error " & Err.Number & ": " & Err.Description, MsgBoxStyle.MsgBoxSetForeground, "Your Exchange Server May Be Offline.")
            ElseIf LOGGING_ENABLED Then
                Dim err_string As String
                If ex IsNot Nothing Then
                    err_string = "ERROR " & Err.Number & ": " & ex.Message & vbNewLine &
                            stack_trace & vbNewLine & If(stack_trace = base_stack_trace, "", "BASE EXCEPTION: " & If(base_ex Is Nothing, "", base_ex.Message) & vbNewLine &
                            base_stack_trace & vbNewLine) &
                            If(log_text = "", "", "MESSAGE: " & vbNewLine & log_text & vbNewLine)
                Else
                    err_string = Environment.StackTrace & vbNewLine &
                           If(log_text = "", "", "MESSAGE: " & vbNewLine & log_text & vbNewLine)
                End If
                If LOGGING_MSGBOX Then
                    MsgBox(err_string, MsgBoxStyle.MsgBoxSetForeground, "Error Trace")
                Else
                    System.IO.File.AppendAllText(apppath & "\SollaNix.log", this_app_version & " - " & Now & vbNewLine &
                                                 err_string & "-----------------------------" & vbNewLine)
                End If

            End If
        Catch
        End Try

    End Sub
End Module
