Imports System.Windows.Forms
Imports Xunit

Public Class WindowTests

    <Fact>
    Public Sub OpensWithResourcesAndDefaults()
        Using window As New Window()
            Dim picture As PictureBox = CType(window.Control("PictureBox1"), PictureBox)
            Dim resources As New Resources.ResourceManager("renvato.Resources", GetType(Form1).Assembly)
            Assert.Equal(resources.GetObject("12").Size, picture.Image.Size)
            Assert.Equal(resources.GetObject("youtube_logo_standard_againstblack").Size, picture.BackgroundImage.Size)
            Assert.Equal(16, window.Form.Icon.Width)
            Assert.Equal("C:\", window.Text("txtlc"))
            Assert.Equal("C:\CVTD", window.Text("txtclc"))
            Assert.False(window.Control("Button2").Enabled)
        End Using
    End Sub
End Class
