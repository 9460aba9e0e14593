' Declares a two-method contract that encrypts a string and decrypts one back.
Namespace Cryptography

    Public Interface ICryptography

        Function EncryptString(ByVal sStringToEncrypt As String) As String
        Function DecryptString(ByVal sStringToDecrypt As String) As String

    End Interface

End Namespace
