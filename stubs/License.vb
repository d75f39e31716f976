Imports System.Xml.Serialization
Imports sydevik.bCrypto
' Stand-in for the maker's licence library (bLicense), which is not in the repository and no
' registry serves. The licence is an XML file; a missing file gives a new, unregistered licence.
Namespace Global.bLicense
	Public Class License
		Public Property registered As Boolean
		Public Property signature As String = ""

		''' <summary>
		''' The licence's data as text, which the signature covers.
		''' </summary>
		Public ReadOnly Property licenseData() As String
			Get
				Return "registered=" & registered.ToString()
			End Get
		End Property

		Public Shared Function createFomFile(ByVal path As String) As License
			If Not File.Exists(path) Then Return New License
			Using fs As Stream = File.OpenRead(path)
				Return CType(New XmlSerializer(GetType(License)).Deserialize(fs), License)
			End Using
		End Function

		Public Function checkAuthentic() As Boolean
			Dim cr As New Crypto
			Return signature = cr.encrypt(cr.digitalSignature(licenseData))
		End Function

		Public Function passConstraints() As Boolean
			Return registered
		End Function

		Public Sub saveToFile(ByVal path As String)
			Using fs As Stream = File.Create(path)
				Call New XmlSerializer(GetType(License)).Serialize(fs, Me)
			End Using
		End Sub
	End Class
End Namespace
