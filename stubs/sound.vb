' Stand-in for the maker's sound library (sydevik.bSound), which is not in the repository and no
' registry serves. There is no sound device here: it writes which sound was asked for.
Namespace Global.sydevik.bSound
	Public Class sound
		Public Shared Sub PlaySound(ByVal fileName As String, ByVal async As Boolean, ByVal repeat As Boolean)
			Console.WriteLine("sound: " & fileName)
		End Sub
	End Class
End Namespace
