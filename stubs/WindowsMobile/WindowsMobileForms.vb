' Stand-in for the handheld's Microsoft.WindowsMobile.Forms assembly: the camera dialog. There is
' no camera here, so ShowDialog writes a small JPEG picture to InitialDirectory\DefaultFileName.
Imports System.Drawing
Imports System.Drawing.Imaging
Imports System.IO
Imports System.Windows.Forms

Namespace Microsoft.WindowsMobile.Forms
    Public Enum CameraCaptureMode
        Still = 0
        VideoOnly = 1
        VideoWithAudio = 2
    End Enum

    Public Class CameraCaptureDialog
        Inherits System.ComponentModel.Component
        Public Property DefaultFileName As String = "image.jpg"
        Public Property InitialDirectory As String = ""
        Public Property Mode As CameraCaptureMode = CameraCaptureMode.Still
        Public Property FileName As String = ""

        Public Function ShowDialog() As DialogResult
            FileName = Path.Combine(InitialDirectory, DefaultFileName)
            Using picture As New Bitmap(64, 48)
                Using g As Graphics = Graphics.FromImage(picture)
                    g.Clear(Color.Gray)
                    g.DrawString(DateTime.Now.ToString("HH:mm:ss"), SystemFonts.DefaultFont, Brushes.White, 2, 16)
                End Using
                ' Through a stream, so the device path's backslashes are mapped as for every file.
                Using output As New FileStream(FileName, FileMode.Create)
                    picture.Save(output, ImageFormat.Jpeg)
                End Using
            End Using
            Return DialogResult.OK
        End Function
    End Class
End Namespace
