Imports Xunit

' 007's and 013's modShared: zlib and gzip round trips, base64, and 013's qbXML durations.
Public Class SharedModuleTests
    Private Shared ReadOnly Sample As String = "Résumé attached" & vbCrLf & New String("x"c, 300)

    <Fact>
    Public Sub SpellHelperCompressesToZlibAndBack()
        Dim data() As Byte = Text.Encoding.Default.GetBytes(Sample)
        Dim packed() As Byte = modShared.CompressBytes(data)
        Assert.Equal(&H78, CInt(packed(0)))
        Assert.True(packed.Length < data.Length)
        Assert.Equal(data, modShared.DecompressBytes(packed))
        Assert.Equal(data, modShared.DecompressBytes(modShared.CompressBytes(data, True), True))
    End Sub

    <Fact>
    Public Sub CorruptZlibDataThrows()
        Dim packed() As Byte = modShared.CompressBytes(Text.Encoding.Default.GetBytes(Sample))
        packed(packed.Length - 1) = CByte(packed(packed.Length - 1) Xor 1)
        Assert.ThrowsAny(Of Exception)(Sub() modShared.DecompressBytes(packed))
    End Sub

    <Fact>
    Public Sub TimesheetsCompressAndBase64RoundTrip()
        Dim packed As String = RENVIREL.modShared.CompressString(Sample)
        Assert.Equal(Sample, RENVIREL.modShared.DecompressString(packed))
        Dim b64 As String = RENVIREL.modShared.EncodeBase64(Sample)
        Assert.Equal(Sample, RENVIREL.modShared.DecodeBase64(b64))
    End Sub

    <Fact>
    Public Sub QuickBooksDurationsConvertBothWays()
        Assert.Equal("PT7H30M0S", RENVIREL.Timesheets1.SetQBTimeFormat("7.5"))
        Assert.Equal("PT8H0M0S", RENVIREL.Timesheets1.SetQBTimeFormat("8"))
        Assert.Equal("7.5", RENVIREL.Timesheets1.GetQBTimeFormat("PT7H30M0S"))
        Assert.Equal("45.50", RENVIREL.Timesheets1.FormatNo("$45.50/hr"))
    End Sub
End Class
