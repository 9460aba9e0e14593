Imports ch.daltador.utils.Cryptography
Imports ch.daltador.utils.Log.Error

Public Class CryptoAndLogTests
    Inherits clsTestFolder

    <Fact>
    Public Sub EncryptString_DecryptsToSameText()
        Dim oCrypt As ICryptography = clsCryptographyInit.GetInstance()
        ' The umlaut and the trailing space check that non-ASCII characters and whitespace survive
        ' the round trip.
        Dim sCipher As String = oCrypt.EncryptString("Pässwort-1 ")

        ' The cipher is expected to be at least two groups of digits joined by hyphens.
        Assert.Matches("^\d+(-\d+)+$", sCipher)
        Assert.Equal("Pässwort-1 ", oCrypt.DecryptString(sCipher))
    End Sub

    <Theory>
    <InlineData("plain")>
    <InlineData("1-2-3")>
    Public Sub DecryptString_RejectsWhatEncryptStringDidNotMake(ByVal sCipher As String)
        ' "1-2-3" matches the cipher format yet must still fail. xUnit's Throws(Of Exception)
        ' passes only for the exact type Exception, not a subclass.
        Assert.Throws(Of Exception)(Function() clsCryptographyInit.GetInstance().DecryptString(sCipher))
    End Sub

    <Fact>
    Public Sub ErrorOccured_WritesEntryToLogFile()
        Dim oLog As ILogError = clsLogError.GetInstance()
        ' With an empty log path, the entry is expected in Log.txt in the current directory, which
        ' is the test folder.
        oLog.sLogFilePath = ""

        ' The exception's message "boom" is expected in the entry as the InternalError field.
        clsLogError.ErrorOccured("clsTest", "TestProc", "some text", False, oLog, New InvalidOperationException("boom"))

        Dim sLog As String = File.ReadAllText(Path.Combine(m_sFolder, "Log.txt"))
        Assert.Contains("Class: clsTest;", sLog)
        Assert.Contains("FunctionProcedure: TestProc;", sLog)
        Assert.Contains("UserDefinedText: some text;", sLog)
        Assert.Contains("InternalError: boom;", sLog)
    End Sub

End Class
