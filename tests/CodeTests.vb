''' <summary>
''' Checks the helpers against fixed values. CRC32Stream must give the well-known check value for
''' the ASCII digits 1 to 9 and 0 for an empty stream. DESBlock must turn the given block and key
''' into the given ciphertext and decrypt it back. InvalidFilename must refuse device names in any
''' case and with any extension, and every forbidden character. It must still accept CONSOLE, COM0
''' and ordinary names.
''' </summary>
Public Class CodeTests
    <Fact>
    Public Sub CRC32MatchesTheStandardCheckValue()
        Assert.Equal(&HCBF43926UI, CRC32.CRC32Stream(New MemoryStream(Text.Encoding.ASCII.GetBytes("123456789"))))
        Assert.Equal(0UI, CRC32.CRC32Stream(New MemoryStream()))
    End Sub

    <Fact>
    Public Sub DESMatchesThePublishedBlock()
        Assert.Equal(&H85E813540F0AB405L, DES.DESBlock(&H123456789ABCDEFL, &H133457799BBCDFF1L, False))
        Assert.Equal(&H123456789ABCDEFL, DES.DESBlock(&H85E813540F0AB405L, &H133457799BBCDFF1L, True))
    End Sub

    <Theory>
    <InlineData("CON.pdf")>
    <InlineData("con")>
    <InlineData("Lpt1.pdf")>
    <InlineData("COM9.pdf")>
    <InlineData("NUL.txt.pdf")>
    <InlineData("a""b.pdf")>
    <InlineData("a*b.pdf")>
    <InlineData("a/b.pdf")>
    <InlineData("a:b.pdf")>
    <InlineData("a<b.pdf")>
    <InlineData("a>b.pdf")>
    <InlineData("a?b.pdf")>
    <InlineData("a\b.pdf")>
    <InlineData("a|b.pdf")>
    Public Sub InvalidFilenameRefusesDevicesAndForbiddenCharacters(ByVal Name As String)
        Assert.True(DEWFile.InvalidFilename(Name))
    End Sub

    <Theory>
    <InlineData("Smith.pdf")>
    <InlineData("CONSOLE.pdf")>
    <InlineData("COM0.pdf")>
    <InlineData("R13456 Closing.pdf")>
    Public Sub InvalidFilenameTakesGoodNames(ByVal Name As String)
        Assert.False(DEWFile.InvalidFilename(Name))
    End Sub
End Class
