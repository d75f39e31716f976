' Registration dialog plus the manager behind it. RegistrationMng loads a license file when it is
' constructed. The form's init takes that manager and reads isRegistered to pick its message and
' decide whether the password box is usable. OK then either passes straight through or asks
' register to check the password. A correct password marks the license registered, re-signs it and
' saves it back to the same file.
Imports sydevik.bCrypto
Public Class FRegister

    Public Sub init(ByVal rm As RegistrationMng)
        m_rm = rm
        ' isRegistered returns an empty string only when the license is authentic and passes its
        ' constraints; any other text means unregistered.
        If rm.isRegistered = "" Then
            RTBMsg.Text = "This is a registered version!"
            TBPassword.Enabled = False
        Else
            RTBMsg.Text = "This version is unregistered. Enter password below to register your version." & vbCrLf
            RTBMsg.Text &= "To get your registration password go to " & "http://www.games.example/memory"
        End If
    End Sub

    Private Sub BOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BOK.Click
        ' A disabled box means the license is already registered, so OK succeeds without checking
        ' a password.
        If TBPassword.Enabled = False OrElse m_rm.register(TBPassword.Text.Trim) Then
            MsgBox("Password is correct!" & vbCrLf & "This version is now registered. Thank you!")
            Me.DialogResult = DialogResult.OK
        Else
            MsgBox("Password is not correct!", MsgBoxStyle.Critical)
            TBPassword.Select()
        End If
    End Sub

    Private Sub RTBMsg_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkClickedEventArgs) Handles RTBMsg.LinkClicked
        System.Diagnostics.Process.Start(e.LinkText)
    End Sub

    Protected m_rm As RegistrationMng
End Class

Public Class RegistrationMng
    Protected Const LICENSE_FILE As String = "memoLicense.xml"
    Protected Const m_encPass As String = "23813710860190239113200218111310624414616"

    Public Sub New()
        m_license = bLicense.License.createFomFile(LICENSE_FILE)
    End Sub

    Public ReadOnly Property isRegistered() As String
        Get
            Dim msg As String = ""
            If False = m_license.checkAuthentic Then
                Return "License file is not valid!"
            ElseIf False = m_license.passConstraints Then
                Return "Unregistered version"
            End If
            Return msg
        End Get
    End Property

    Public Function register(ByVal pass As String) As Boolean
        If isPasswordCorrect(pass) Then
            m_license.registered = True
            Dim cr As New Crypto
            ' The signature is computed after registered is set, so it covers the updated license
            ' data.
            m_license.signature = cr.encrypt(cr.digitalSignature(m_license.licenseData))
            m_license.saveToFile(LICENSE_FILE)
            Return True
        End If

        Return False
    End Function

    Protected Function isPasswordCorrect(ByVal pass As String) As Boolean
        Dim cr As New Crypto
        ' The digital signature of the trimmed password is compared with the stored constant.
        Return cr.digitalSignature(pass) = m_encPass
    End Function

    Protected m_license As bLicense.License
End Class
