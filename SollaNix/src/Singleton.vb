Class Singleton(Of T As New)

    Private Shared _instance As T = Nothing

    Public Shared Sub ResetInstance()
        _instance = Nothing
    End Sub

    ''' <summary>
    ''' There is one instance per T, created on first read and again after ResetInstance.
    ''' </summary>
    Public Shared ReadOnly Property Instance() As T
        Get
            If _instance Is Nothing Then
                _instance = New T()
            End If

            Return _instance
        End Get
    End Property



End Class
