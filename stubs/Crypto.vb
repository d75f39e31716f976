Imports System.Security.Cryptography
Imports System.Text
' Stand-in for the maker's crypto library (sydevik.bCrypto), which is not in the repository and
' no registry serves: a digest and a cipher from the framework.
Namespace Global.sydevik.bCrypto
	Public Class Crypto
		Protected Shared ReadOnly m_key As Byte() = SHA256.Create().ComputeHash(Encoding.UTF8.GetBytes("sydevik.bCrypto"))

		''' <summary>
		''' The MD5 digest of the text, each byte written in decimal, one after another.
		''' </summary>
		Public Function digitalSignature(ByVal text As String) As String
			Dim res As New StringBuilder
			For Each b As Byte In MD5.Create().ComputeHash(Encoding.UTF8.GetBytes(text))
				res.Append(b)
			Next
			Return res.ToString()
		End Function

		''' <summary>
		''' The text encrypted with AES under a fixed key and IV, as Base64.
		''' </summary>
		Public Function encrypt(ByVal text As String) As String
			Dim aes As Aes = Aes.Create()
			Dim data As Byte() = Encoding.UTF8.GetBytes(text)
			Dim enc As ICryptoTransform = aes.CreateEncryptor(m_key, New Byte(15) {})
			Return Convert.ToBase64String(enc.TransformFinalBlock(data, 0, data.Length))
		End Function
	End Class
End Namespace
