' Loads a user-picked image file into a picture box, shrunk to fit a 336-pixel square and
' re-encoded as JPEG, and clears the box on request. Clicking the box opens the file dialog, then
' uploadPicture reads the file and passes it through downSizeImg.
Partial Public Class dataEntry

    Public Sub New()
        InitializeComponent()
    End Sub

#Region "Image operations"

    Private Sub BDelImgRep_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BDelImgRep.Click
        Me.PBImgRep.Image = Nothing
    End Sub

    Private Sub PBImgRep_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PBImgRep.Click
        If OpenFileDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then
            uploadPicture(OpenFileDialog1.FileName, CType(sender, Windows.Forms.PictureBox))
        End If
    End Sub

    Public Sub uploadPicture(ByVal fileName As String)
        'this has to be done, 
        'because PBImgRep is th Friend accessed here here
        uploadPicture(fileName, Me.PBImgRep)
    End Sub
    Protected Shared Sub uploadPicture(ByVal fileName As String, ByVal pb As Windows.Forms.PictureBox)
        ' The file image is disposed once the copy is made, so the picture box holds only the
        ' stream-backed copy and not the file.
        Using img As Image = Bitmap.FromFile(fileName)
            pb.Image = downSizeImg(img, 336)
        End Using
    End Sub

    Public Shared Function downSizeImg(ByVal img As Image, ByVal toSize As Integer) As Image
        Dim img_ As Image, mstream As System.IO.MemoryStream
        img_ = img
        ' Scales only when a side exceeds toSize, keeping aspect; newsize_aspect is always 1, so a
        ' 672x336 image (aspect 2) becomes 336x168.
        If toSize < img.Width Or toSize < img.Height Then
            Dim img_aspect As Double, newsize_aspect As Double

            img_aspect = img.Width / img.Height
            newsize_aspect = toSize / toSize

            If img_aspect > newsize_aspect Then
                img_ = New Bitmap(img, toSize, CInt(toSize / img_aspect))
            Else
                img_ = New Bitmap(img, CInt(toSize * img_aspect), toSize)
            End If
        End If
        mstream = New System.IO.MemoryStream()
        img_.Save(mstream, System.Drawing.Imaging.ImageFormat.Jpeg)
        ' The caller's image is never disposed here, only a resized bitmap made by this function.
        If img_ IsNot img Then img_.Dispose()
        img_ = Image.FromStream(mstream)

        Return img_
    End Function


#End Region

End Class
