Module Throttle
    Enum THROTTLE_ENUM
        THROTTLE_LOWEST
        THROTTLE_LOW
        THROTTLE_MEDIUM
        THROTTLE_HIGH
        THROTTLE_ULTRA
    End Enum

    ''' <summary>
    ''' Higher levels pass longer waits (0 to 3) to Sleep, trading loop speed for CPU.
    ''' </summary>
    Public Sub Loop_Throttle(Optional typ As THROTTLE_ENUM = THROTTLE_ENUM.THROTTLE_LOW)

        Select Case typ
            Case THROTTLE_ENUM.THROTTLE_LOWEST
                ' This Static counter is shared by every caller, so LOWEST calls Sleep(0) only on
                ' every tenth call overall.
                Static ch As Integer
                ch += 1
                If ch Mod 10 = 0 Then
                    Sleep(0)
                    ch = 0
                End If

            Case THROTTLE_ENUM.THROTTLE_LOW
                Sleep(0)
            Case THROTTLE_ENUM.THROTTLE_MEDIUM
                Sleep(1)
            Case THROTTLE_ENUM.THROTTLE_HIGH
                Sleep(2)
            Case THROTTLE_ENUM.THROTTLE_ULTRA
                Sleep(3)

        End Select
    End Sub

End Module
