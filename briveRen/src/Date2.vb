Imports VB6 = Microsoft.VisualBasic.Compatibility.VB6

Namespace Global
    ''' <summary>
    ''' A date that takes text or a date in ToDate. Text that is not a date leaves it empty, and an
    ''' empty date gives 0 from ToDouble (the OLE date number otherwise). ToString2 writes it with
    ''' dateformat, whose codes are VB6's ("m/d/yyyy").
    ''' </summary>
    Public Class Date2
        Public dateformat As String = "m/d/yyyy"
        Private m_date As Date

        Public Property ToDate As Object
            Get
                Return m_date
            End Get
            Set(ByVal value As Object)
                If value IsNot Nothing AndAlso Not IsDBNull(value) AndAlso IsDate(value) Then m_date = CDate(value) Else m_date = Nothing
            End Set
        End Property

        ''' <summary>Sets the time of day from a time (or date and time) text, keeping the date.</summary>
        Public WriteOnly Property SetTimePart As Object
            Set(ByVal value As Object)
                If IsDate(value) Then m_date = m_date.Date + CDate(value).TimeOfDay
            End Set
        End Property

        ' hh, nn and ss set the hour, minute and second, keeping the rest.
        Public WriteOnly Property hh As Integer
            Set(ByVal value As Integer)
                m_date = New Date(m_date.Year, m_date.Month, m_date.Day, value, m_date.Minute, m_date.Second)
            End Set
        End Property

        Public WriteOnly Property nn As Integer
            Set(ByVal value As Integer)
                m_date = New Date(m_date.Year, m_date.Month, m_date.Day, m_date.Hour, value, m_date.Second)
            End Set
        End Property

        Public WriteOnly Property ss As Integer
            Set(ByVal value As Integer)
                m_date = New Date(m_date.Year, m_date.Month, m_date.Day, m_date.Hour, m_date.Minute, value)
            End Set
        End Property

        Public Function ToDouble() As Double
            If m_date = Nothing Then Return 0
            Return m_date.ToOADate()
        End Function

        Public Function ToString2() As String
            If m_date = Nothing Then Return ""
            Return VB6.Format(m_date, dateformat)
        End Function
    End Class
End Namespace
