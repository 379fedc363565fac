' Runs a small window that converts images to 16-bit RAW pixel files and back, using its own
' hit-tested regions instead of controls. MouseDown stores the press point, MouseMove drags the
' form when that point lies in the title bar, and Click picks close, convert or unpack from the
' same stored point. The pixel work is done by ConvertToRaw and ConvertFromRaw, and the unpack
' size comes from a SettingsDialog.
Imports System.IO

Public Class MainForm
    ''' <summary>
    ''' Holds the negated client coordinates of the last mouse press; both dragging and click
    ''' hit-testing read the press point back as -X, -Y.
    ''' </summary>
    Dim MouseOffset As New Point
    Dim Draggable As Boolean
    ''' <summary>
    ''' Client-area regions set in Load that act as a title bar, a close box and two action buttons.
    ''' </summary>
    Dim titlebar, closebtn, cbbtn, ubbtn As Rectangle

    Private Sub MainForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        titlebar = New Rectangle(0, 0, 300, 20)
        closebtn = New Rectangle(280, 0, 20, 20)
        cbbtn = New Rectangle(10, 30, 135, 110)
        ubbtn = New Rectangle(155, 30, 135, 110)
    End Sub

    Private Sub MainForm_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles MyBase.MouseDown
        ' Negating the press point lets MouseMove apply it with a plain Offset call.
        MouseOffset = New Point(-e.X, -e.Y)
        Draggable = True
    End Sub

    Private Sub MainForm_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles MyBase.MouseUp
        Draggable = False
    End Sub

    Private Sub MainForm_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles MyBase.MouseMove
        If e.Button = Windows.Forms.MouseButtons.Left And Draggable = True Then
            Dim MousePos As Point = MousePosition
            ' Subtracting the press point from the screen cursor keeps the grab point under the
            ' cursor. For example, a press at (50,10) with the cursor at (450,310) puts the form
            ' at (400,300).
            MousePos.Offset(MouseOffset.X, MouseOffset.Y)
            ' Only a press that began inside the 300x20 title strip moves the window.
            If titlebar.Contains(-MouseOffset.X, -MouseOffset.Y) Then
                Location = MousePos
            End If
        End If
    End Sub

    Private Sub MainForm_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Click
        ' Click fires after MouseDown, so MouseOffset still holds this press location; the first
        ' matching region wins.
        If closebtn.Contains(-MouseOffset.X, -MouseOffset.Y) Then
            Close()
        ElseIf cbbtn.Contains(-MouseOffset.X, -MouseOffset.Y) Then
            CbBtn_Handler()
        ElseIf ubbtn.Contains(-MouseOffset.X, -MouseOffset.Y) Then
            UbBtn_Handler()
        End If
    End Sub

#Region "cbbtn_handler"

    Sub CbBtn_Handler()
        OpenFileDialog1.Filter = "Image File|*.png;*.bmp;*.gif;*.jpg;*.jpeg"
        OpenFileDialog1.Title = "Select image to convert into RAW format"
        OpenFileDialog1.FileName = ""
        If OpenFileDialog1.ShowDialog = Windows.Forms.DialogResult.OK Then
            Try
                ' Any load failure, including a file that isn't an image, is caught by the outer
                ' Catch.
                Dim Imagesource As Bitmap = Image.FromFile(OpenFileDialog1.FileName)
                SaveFileDialog1.Filter = "Everything|*.*"
                SaveFileDialog1.FileName = ""
                SaveFileDialog1.Title = "Save the RAW image created"
                If SaveFileDialog1.ShowDialog = Windows.Forms.DialogResult.OK Then
                    Try
                        File.WriteAllBytes(SaveFileDialog1.FileName, ConvertToRaw(Imagesource))
                        MsgBox("File created", MsgBoxStyle.Information, "OK")
                    Catch ex As Exception
                        MsgBox("Can't write to file", MsgBoxStyle.Critical, "KO")
                    End Try
                End If
                ' Disposing releases the source file, which Image.FromFile keeps open while the
                ' Bitmap lives.
                Imagesource.Dispose()
            Catch ex As Exception
                MsgBox("This isn't an image-file valid", MsgBoxStyle.Critical, "KO")
            End Try

        End If
    End Sub

#End Region

#Region "ubbtn_handler"

    Sub UbBtn_Handler()
        OpenFileDialog1.Filter = "Everything|*.*"
        OpenFileDialog1.Title = "Select RAW file to unpack"
        OpenFileDialog1.FileName = ""
        If OpenFileDialog1.ShowDialog = Windows.Forms.DialogResult.OK Then
            Dim settingswin As New SettingsDialog
            ' Width and height come from the settings dialog because the RAW data carries no
            ' header.
            If settingswin.ShowDialog = Windows.Forms.DialogResult.OK Then
                Try
                    Dim RAW As Byte() = File.ReadAllBytes(OpenFileDialog1.FileName)
                    SaveFileDialog1.Filter = "BMP File|*.bmp|PNG File|*.png|JPG File|*.jpg|GIF File|*.gif"
                    SaveFileDialog1.FileName = ""
                    SaveFileDialog1.Title = "Where to save the image unpacked from RAW file"
                    If SaveFileDialog1.ShowDialog = Windows.Forms.DialogResult.OK Then
                        Try
                            Using ImgDest As Bitmap = ConvertFromRaw(RAW, settingswin.BsWidth, settingswin.BsHeight),
                                    ImgGraph As Graphics = Graphics.FromImage(ImgDest)
                                ImgGraph.InterpolationMode = Drawing2D.InterpolationMode.HighQualityBicubic
                                Dim ImgEncoders As New System.Drawing.Imaging.EncoderParameters(1)
                                ImgEncoders.Param(0) = New System.Drawing.Imaging.EncoderParameter(System.Drawing.Imaging.Encoder.Compression, 100L)
                                Dim ImgExt As String = Path.GetExtension(SaveFileDialog1.FileName).ToLower
                                Dim ImgFmt As System.Drawing.Imaging.ImageFormat
                                ' The format follows the chosen extension; any other extension is
                                ' written as BMP data.
                                Select Case ImgExt
                                    Case ".gif"
                                        ImgFmt = Imaging.ImageFormat.Gif
                                    Case ".jpg"
                                        ImgFmt = Imaging.ImageFormat.Jpeg
                                    Case ".bmp"
                                        ImgFmt = Imaging.ImageFormat.Bmp
                                    Case ".png"
                                        ImgFmt = Imaging.ImageFormat.Png
                                    Case Else
                                        ImgFmt = Imaging.ImageFormat.Bmp
                                End Select
                                ImgDest.Save(SaveFileDialog1.FileName, ImgFmt)
                            End Using
                        Catch ex As Exception
                            MsgBox("Can't write to file", MsgBoxStyle.Critical, "KO")
                        End Try
                    End If
                Catch ex As Exception
                    MsgBox("Can't read file", MsgBoxStyle.Critical, "KO")
                End Try

            End If
            ' Disposed here, after its size values have been used, because a form shown with
            ' ShowDialog is not disposed when it closes.
            settingswin.Dispose()
        End If
    End Sub

#End Region
End Class
