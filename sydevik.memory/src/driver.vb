''' <summary>
''' Shows the splash form for about four seconds, then runs the main game form and reports any
''' escaping exception through Trace.Fail.
''' </summary>
Public Class driver
	<STAThread()> Public Shared Sub main()
		Dim splash1 As New splash
		splash1.Show()
		System.Windows.Forms.Application.DoEvents()
		System.Threading.Thread.Sleep(4000)
		splash1.Hide()
		splash1.Dispose()
		Try
			System.Windows.Forms.Application.Run(New FMemoryMain())
		Catch ex As Exception
			System.Diagnostics.Trace.Fail(ex.Message, ex.ToString)
		End Try
	End Sub
End Class
