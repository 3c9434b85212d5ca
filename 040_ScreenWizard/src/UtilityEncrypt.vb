''' <summary>
''' Encrypts and decrypts strings with TripleDES and moves the ciphertext as Base64 text. The key is
''' the ASCII bytes of v_strKey when it is not blank, otherwise those of the system value YEK2. When
''' both are blank, the functions call xx_SuperCrypt and xx_SuperUncrypt instead. Both directions
''' use the module's shared iv, so decrypting needs the same key that encrypted the text. Blank
''' input gives an empty string in either direction.
''' </summary>
Public Module UtilityEncrypt

	''' <summary>
	''' Eight bytes long because TripleDES works on 64-bit blocks and needs an IV of exactly that
	''' size.
	''' </summary>
	Dim iv() As Byte = {65, &H6E, &H44, &H1A, 69, &HB2, &HC8, &HDB}

	Public Function EncryptTripleDES(ByRef Sys As CommonSystem.clsSystem, ByVal plainText As String, Optional v_strKey As String = "") As String
		Dim key() As Byte
		If (Len(Trim(plainText)) = 0) Then
			EncryptTripleDES = ""
		ElseIf (Len(Trim(Sys.Value("YEK2"))) = 0) And (Len(Trim(v_strKey)) = 0) Then
			EncryptTripleDES = xx_SuperCrypt(plainText, 0)
		Else
		
			Dim ascii As New System.Text.ASCIIEncoding()
			If (Len(Trim(v_strKey)) > 0) Then
				' ASCII gives one byte per character, and TripleDES accepts only 16- or 24-byte
				' keys, so any other key length makes CreateEncryptor throw.
				key = ascii.GetBytes(v_strKey)
			Else
				key = ascii.GetBytes(Sys.Value("YEK2"))
			End If
			' UTF-8 keeps non-ASCII text intact, and DecryptTripleDES decodes with the same
			' encoding.
			Dim plainBytes As Byte() = (New System.Text.UTF8Encoding()).GetBytes(plainText)

			Dim rijndael As New System.Security.Cryptography.TripleDESCryptoServiceProvider()

			Dim encryptor As System.Security.Cryptography.ICryptoTransform = rijndael.CreateEncryptor(key, iv)

			Dim memoryStream As New IO.MemoryStream()
			Dim cryptoStream As New System.Security.Cryptography.CryptoStream(memoryStream, encryptor, System.Security.Cryptography.CryptoStreamMode.Write)
			cryptoStream.Write(plainBytes, 0, plainBytes.Length)
			' Writes the padded last block, and without it the stream would be missing the tail of
			' the ciphertext.
			cryptoStream.FlushFinalBlock()
			' Rewinds so the Read below starts at the first encrypted byte.
			memoryStream.Position = 0
			Dim encryptedBytes(CType(memoryStream.Length - 1, Integer)) As Byte
			memoryStream.Read(encryptedBytes, 0, CType(memoryStream.Length, Integer))
			cryptoStream.Close()
			EncryptTripleDES = Convert.ToBase64String(encryptedBytes)
		End If
	End Function

	Public Function DecryptTripleDES(ByRef Sys As CommonSystem.clsSystem, ByVal l_strVal As String, Optional v_strKey As String = "") As String
		Dim key() As Byte
		Dim encryptedBytes() As Byte
		If (Len(Trim(l_strVal)) = 0) Then
			DecryptTripleDES = ""
		ElseIf (Len(Trim(Sys.Value("YEK2"))) = 0) And (Len(Trim(v_strKey)) = 0) Then
			DecryptTripleDES = xx_SuperUncrypt(l_strVal)
		Else
			Dim ascii As New System.Text.ASCIIEncoding()
			If (Len(Trim(v_strKey)) > 0) Then
				key = ascii.GetBytes(v_strKey)
			Else
				key = ascii.GetBytes(Sys.Value("YEK2"))
			End If

			Using rijndael As New System.Security.Cryptography.TripleDESCryptoServiceProvider()

			Try
				' Text that is not valid Base64 gives an empty string rather than an exception.
				encryptedBytes = Convert.FromBase64String(l_strVal)
			Catch ex As Exception
				Return ""
			End Try
			Using decryptor As System.Security.Cryptography.ICryptoTransform = rijndael.CreateDecryptor(key, iv)
			Dim memoryStream As New IO.MemoryStream()
			Using cryptoStream As New System.Security.Cryptography.CryptoStream(memoryStream, decryptor, System.Security.Cryptography.CryptoStreamMode.Write)
			cryptoStream.Write(encryptedBytes, 0, encryptedBytes.Length)
			' A wrong key or altered ciphertext usually fails here in the padding check with a
			' CryptographicException, which is not caught.
			cryptoStream.FlushFinalBlock()
			memoryStream.Position = 0
			Dim decryptedBytes(CType(memoryStream.Length - 1, Integer)) As Byte
			memoryStream.Read(decryptedBytes, 0, CType(memoryStream.Length, Integer))
			cryptoStream.Close()
			DecryptTripleDES = (New System.Text.UTF8Encoding()).GetString(decryptedBytes)
			End Using
			End Using
			End Using
		End If
	End Function
End Module
