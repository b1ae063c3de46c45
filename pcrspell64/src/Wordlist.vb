''' <summary>
''' Stores one word along with two integer values (beg, endw) and two tag strings. The integers are
''' exposed as String properties, so text is converted to Integer when set and back to text when
''' read.
''' </summary>
Class Wordlist
    Private m_word As String
    Private m_beg As Integer
    Private m_end As Integer
    Private m_begtag As String
    Private m_endtag As String
    Public Property word() As String
        Get
            Return m_word
        End Get
        Set(ByVal value As String)
            m_word = value
        End Set
    End Property
    Public Property beg() As String
        Get
            Return CStr(m_beg)
        End Get

        Set(ByVal value As String)
            ' The string is converted to Integer here, so non-numeric text throws
            ' InvalidCastException, and "2.5" rounds to 2.
            m_beg = value
        End Set
    End Property
    Public Property [endw]() As String
        Get
            ' The Integer is converted implicitly to String, so a stored 12 reads back as "12".
            Return m_end
        End Get

        Set(ByVal value As String)
            m_end = value
        End Set
    End Property
    Public Property [begtag]() As String
        Get
            Return m_begtag
        End Get

        Set(ByVal value As String)
            m_begtag = value
        End Set
    End Property
    Public Property [endtag]() As String
        Get
            Return m_endtag
        End Get

        Set(ByVal value As String)
            m_endtag = value
        End Set
    End Property
End Class
