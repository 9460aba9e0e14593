Imports System.security.cryptography
Imports System.Text
Imports System.io

Namespace Cryptography

Public Class clsCryptography
	''' <summary>
	''' Key bytes handed to the TripleDES provider. SetKey replaces the whole array, so its length
	''' becomes the caller's length.
	''' </summary>
	Private m_arrKey(10) As Byte
	Private m_arrIv(10) As Byte

	''' <summary>
	''' SetKey resizes the field to the caller's length and copies the bytes in, so later changes to
	''' the caller's array do not reach this object. Any failure, including a Nothing argument, is
	''' rethrown as an Exception with no message and no inner exception.
	''' </summary>
	Public Sub SetKey(ByVal arrKey() As Byte)
		Try
			ReDim m_arrKey(arrKey.GetUpperBound(0))
			arrKey.CopyTo(m_arrKey, 0)
		Catch ex As Exception
			Throw New Exception
		End Try
	End Sub

	''' <summary>
	''' Same copy rule as SetKey. TripleDES works on 8-byte blocks, so the IV must be 8 bytes by the
	''' time Encrypt or Decrypt builds its transform.
	''' </summary>
	Public Sub SetIv(ByVal arrIv() As Byte)
		Try
			ReDim m_arrIv(arrIv.GetUpperBound(0))
			arrIv.CopyTo(m_arrIv, 0)
		Catch ex As Exception
			Throw New Exception
		End Try
	End Sub

	''' <summary>
	''' Encrypt writes the plaintext through a write-mode CryptoStream into a MemoryStream, then
	''' reads the ciphertext back out of that MemoryStream. SetKey and SetIv must have supplied a
	''' usable key and IV beforehand.
	''' </summary>
	Public Function Encrypt(ByVal arrInBytes() As Byte) As Byte()
		Try
			If m_arrKey.GetLength(0) = 0 Then
				Throw New Exception("Key not set in clsEncryptor.Encrypt().")
			End If

			If m_arrIv.GetLength(0) = 0 Then
				Throw New Exception("Initialization vector not set in clsEncryptor.Encrypt().")
			End If

			Dim cryptic As TripleDESCryptoServiceProvider  'alternatively, DESCryptoServiceProvider
			Dim transform As ICryptoTransform
			Dim stream As CryptoStream
			Dim outStream As MemoryStream
			Dim arrOutBytes() As Byte

			cryptic = New TripleDESCryptoServiceProvider
			' The provider's default mode and padding apply (CBC with PKCS7), and the key must be
			' 16 or 24 bytes. Output length is the input length rounded up to the next multiple of
			' 8, and at least one padding byte is always added: 5 bytes give 8, and 8 bytes give
			' 16.
			transform = cryptic.CreateEncryptor(m_arrKey, m_arrIv)
			outStream = New MemoryStream
			stream = New CryptoStream(outStream, transform, CryptoStreamMode.Write)

			stream.Write(arrInBytes, 0, arrInBytes.Length)
			' FlushFinalBlock pads and writes the last block. Without it, the final block would be
			' missing from outStream when it is read below.
			stream.FlushFinalBlock()

			' Writing left the position at the end, so the stream is rewound before the copy.
			outStream.Position = 0
			ReDim arrOutBytes(outStream.Length - 1)
			outStream.Read(arrOutBytes, 0, CInt(outStream.Length))

			' Closing the CryptoStream also closes outStream, so this must come after the bytes
			' have been copied out.
			stream.Close()

			Return arrOutBytes
		Catch ex As Exception
			Throw New Exception
		End Try
	End Function

	''' <summary>
	''' Decrypt mirrors Encrypt but uses the decryptor with the same key and IV. The input must be
	''' whole 8-byte blocks produced with that key and IV; otherwise the padding check in
	''' FlushFinalBlock fails and surfaces as a bare Exception.
	''' </summary>
	Public Function Decrypt(ByVal arrInBytes() As Byte) As Byte()
		Try
			If m_arrKey.GetLength(0) = 0 Then
				Throw New Exception("Key not set in clsEncryptor.Encrypt().")
			End If

			If m_arrIv.GetLength(0) = 0 Then
				Throw New Exception("Initialization vector not set in clsEncryptor.Encrypt().")
			End If

			Dim cryptic As TripleDESCryptoServiceProvider  'alternatively, DESCryptoServiceProvider
			Dim transform As ICryptoTransform
			Dim stream As CryptoStream
			Dim outStream As MemoryStream
			Dim arrOutBytes() As Byte

			cryptic = New TripleDESCryptoServiceProvider
			transform = cryptic.CreateDecryptor(m_arrKey, m_arrIv)
			outStream = New MemoryStream
			stream = New CryptoStream(outStream, transform, CryptoStreamMode.Write)

			stream.Write(arrInBytes, 0, arrInBytes.Length)
			stream.FlushFinalBlock()

			outStream.Position = 0
			ReDim arrOutBytes(outStream.Length - 1)
			outStream.Read(arrOutBytes, 0, CInt(outStream.Length))

			stream.Close()

			Return arrOutBytes
		Catch ex As Exception
			Throw New Exception
		End Try
	End Function

End Class

Public Class clsCryptographyInit
	Implements ICryptography

	Private Structure structData
		Dim sString1 As String
	End Structure

	''' <summary>
	''' The key and IV are fixed ASCII literals shared by every instance, so text encrypted through
	''' one instance decrypts through any other.
	''' </summary>
	Private m_arrKey As Byte() = Encoding.ASCII.GetBytes("KEY_PLACEHOLDER_24_BYTES")
	Private m_arrIv As Byte() = Encoding.ASCII.GetBytes("IV_PLACE")

	Private Const sTRENNZEICHEN As String = "-"

	''' <summary>
	''' The constructor is private, so instances come only from GetInstance.
	''' </summary>
	Private Sub New()
		Try

		Catch ex As Exception
		End Try
	End Sub

	''' <summary>
	''' GetInstance returns a new object on every call, not a shared one.
	''' </summary>
	Public Shared Function GetInstance() As ICryptography
		Return New clsCryptographyInit
	End Function

	''' <summary>
	''' EncryptString wraps the string in structData, serialises it to length-prefixed UTF-8,
	''' encrypts that with TripleDES, and writes each cipher byte in decimal.
	''' </summary>
	Public Function EncryptString(ByVal sStringToEncrypt As String) As String Implements ICryptography.EncryptString
    'verschluesselt das objekt
    Dim bEncryptedBytes As Byte() 'verschluesseltes byte array
    Dim bUnencryptedBytes As Byte() 'unverschluesseltes byte array
    Try
      'daten in byte array wandeln
      Dim sdata As New structData

      Call Me.CreateData(sStringToEncrypt, sdata)
      bUnencryptedBytes = GetByteArray(sdata)

      'verschluesseln
      Dim crypto As New clsCryptography
      crypto.SetIv(m_arrIv)
      crypto.SetKey(m_arrKey)
      bEncryptedBytes = crypto.Encrypt(bUnencryptedBytes)

      'array in string wandeln mit trennzeichen
      Dim bFirstItem As Boolean = True
      Dim sString As String = ""
      Dim i As Integer
      For i = 0 To bEncryptedBytes.Length - 1
        If bFirstItem Then
          sString = CStr(bEncryptedBytes(i))
          bFirstItem = False
        Else
          sString = sString & "-" & CStr(bEncryptedBytes(i))
        End If
      Next

      EncryptString = sString
    Catch ex As Exception
      Throw New Exception
    End Try
  End Function

	Private Sub CreateData(ByVal sString1 As String, ByRef objData As structData)
		Try
			objData = New structData
			objData.sString1 = sString1
		Catch ex As Exception
			Throw New Exception
		End Try
	End Sub

	''' <summary>
	''' Layout is a 4-byte little-endian length followed by the UTF-8 bytes. ReDim takes an upper
	''' bound, so the array gets one extra element, a trailing zero that GetString never reads:
	''' "abc" gives 3,0,0,0,97,98,99,0.
	''' </summary>
	Private Function GetByteArray(ByVal objData As structData) As Byte()
		Try
			Dim arrByte As Byte()
			Dim intByteCount As Integer
			Dim i As Integer

			Dim giveByteCount As New UTF8Encoding
			intByteCount = giveByteCount.GetByteCount(objData.sString1) + 4
			ReDim arrByte(intByteCount)

			i = 0
			ToBytes(objData.sString1, arrByte, i)

			Return arrByte
		Catch ex As Exception
			Throw New Exception
		End Try
	End Function

	Private Function GetStructData(ByVal arr As Byte()) As structData
		Try
			Dim objData As New structData
			Dim i As Integer

			i = 0
			objData.sString1 = GetString(arr, i)

			Return objData
		Catch ex As Exception
			Throw New Exception
		End Try
	End Function

  ''' <summary>
  ''' ToBytes writes the UTF-8 byte count low byte first at intIndex, then the encoded bytes, and
  ''' leaves intIndex just past them. The caller must size arrByte to hold 4 plus that count from
  ''' intIndex onward.
  ''' </summary>
  Public Sub ToBytes(ByVal str As String, ByRef arrByte() As Byte, ByRef intIndex As Integer)
    Try
      Dim iStrLength As Integer
      Dim giveByteCount As New UTF8Encoding

      iStrLength = giveByteCount.GetByteCount(str)

      arrByte(intIndex) = CByte(iStrLength And Byte.MaxValue)
      intIndex += 1
      arrByte(intIndex) = CByte((iStrLength >> 8) And &HFF)
      intIndex += 1
      arrByte(intIndex) = CByte((iStrLength >> 16) And &HFF)
      intIndex += 1
      arrByte(intIndex) = CByte((iStrLength >> 24) And &HFF)
      intIndex += 1

      ' GetBytes returns how many bytes it wrote. A count that differs from the precomputed length
      ' is raised as an error.
      If iStrLength <> giveByteCount.GetBytes(str, 0, str.Length, arrByte, intIndex) Then
        Throw New Exception("Error converting the string '" & str & "' to bytes !")
      Else
        intIndex += iStrLength
      End If
    Catch ex As Exception
      Throw New Exception
    End Try

  End Sub

	''' <summary>
	''' Uses the same 4-byte little-endian layout for a plain Integer and advances intIndex by 4.
	''' </summary>
	Private Sub ToBytes(ByVal intValue As Integer, ByRef arrByte() As Byte, ByRef intIndex As Integer)
		Try
			'Integer
			arrByte(intIndex) = CByte(intValue And Byte.MaxValue)
			intIndex += 1
			arrByte(intIndex) = CByte((intValue >> 8) And &HFF)
			intIndex += 1
			arrByte(intIndex) = CByte((intValue >> 16) And &HFF)
			intIndex += 1
			arrByte(intIndex) = CByte((intValue >> 24) And &HFF)
			intIndex += 1
		Catch ex As Exception
			Throw New Exception
		End Try
	End Sub

	''' <summary>
	''' GetString reads the 4-byte little-endian length written by ToBytes, then decodes that many
	''' UTF-8 bytes and moves intIndex past them. Example: prefix bytes 3,0,0,0 give 3 + 0*256 +
	''' 0*65536 + 0*16777216 = 3.
	''' </summary>
	Private Function GetString(ByVal arrByte() As Byte, ByRef intIndex As Integer) As String
		Try
			Dim intlength As Integer = 0

			'Integer
			intlength = CInt(arrByte(intIndex))
			intIndex += 1

			' The Double multipliers make the sum floating point. If the top byte is 128 or more,
			' the total exceeds Integer range and CInt throws.
			intlength = CInt(intlength + arrByte(intIndex) * 256.0)
			intIndex += 1
			intlength = CInt(intlength + arrByte(intIndex) * 65536.0)
			intIndex += 1
			intlength = CInt(intlength + arrByte(intIndex) * 16777216.0)
			intIndex += 1

			'string
			Dim gbc As New UTF8Encoding
			Dim strg As String = gbc.GetString(arrByte, intIndex, intlength)
			intIndex += intlength

			Return strg
		Catch ex As Exception
			Throw New Exception
		End Try
	End Function

	''' <summary>
	''' GetInteger is the inverse of the Integer ToBytes and advances intIndex by 4.
	''' </summary>
	Private Function GetInteger(ByVal arrByte() As Byte, ByRef intIndex As Integer) As Integer
		Try
			Dim intlength As Integer = 0

			'Integer
			intlength = CInt(arrByte(intIndex))
			intIndex += 1
			intlength = CInt(intlength + arrByte(intIndex) * 256.0)
			intIndex += 1
			intlength = CInt(intlength + arrByte(intIndex) * 65536.0)
			intIndex += 1
			intlength = CInt(intlength + arrByte(intIndex) * 16777216.0)
			intIndex += 1

			Return intlength
		Catch ex As Exception
			Throw New Exception
		End Try
	End Function

  ''' <summary>
  ''' DecryptString reverses EncryptString. Each dash-separated item must parse as a number from 0
  ''' to 255, or CInt or CByte throws. An empty input splits into one empty item, which CInt cannot
  ''' convert.
  ''' </summary>
  Public Function DecryptString(ByVal sStringToDecrypt As String) As String Implements ICryptography.DecryptString
    'entschluesselt das objekt
    Dim bUnencryptedBytes As Byte()
    Dim bEncryptedBytes As Byte()

    Try

      'string in byte array wandeln
      Dim sItems() As String = Split(sStringToDecrypt, "-")
      ReDim bEncryptedBytes(sItems.Length - 1)
      Dim i As Integer
      For i = 0 To sItems.Length - 1
        bEncryptedBytes(i) = CByte(CInt(sItems(i)))
      Next

      'entschluesseln
      Dim crypto As New clsCryptography
      crypto.SetIv(m_arrIv)
      crypto.SetKey(m_arrKey)
      bUnencryptedBytes = crypto.Decrypt(bEncryptedBytes)

      'array in daten wandeln
      Dim oData As structData
      ' Because of the length prefix, exactly the original string is recovered and the trailing
      ' zero byte is ignored.
      oData = GetStructData(bUnencryptedBytes)
      DecryptString = oData.sString1

    Catch ex As Exception
      Throw New Exception
    End Try

  End Function
End Class

End Namespace
