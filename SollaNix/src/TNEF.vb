''' <summary>
''' The option to re-enable winmail.dat (TNEF) attachments: kept with the add-in's other persisted
''' settings (PERSIST_TNEF) and read back by the configuration form.
''' </summary>
Module TNEF
    Public Sub Enable_TNEF(enable As Boolean)
        Store("TNEF", If(enable, "1", "0"), False)
    End Sub

    Public Function Is_TNEF_Enabled() As Boolean
        Return Retrieve("TNEF", False) = "1"
    End Function
End Module
