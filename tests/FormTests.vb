''' <summary>
''' Tests for the settings dialog's width and height boxes and for MainForm's mouse handling. A
''' nested subclass raises the form's protected mouse and click events directly, so the form's own
''' handlers run without real input. The checks cover closing from a corner press and dragging the
''' window by its top strip.
''' </summary>
Public Class FormTests

    ''' <summary>
    ''' Reaches MainForm's protected event raisers, so its own handlers run as they do on a real press.
    ''' </summary>
    Class PressedForm
        Inherits MainForm

        ''' <summary>
        ''' Sends a left-button press with a click count of one at form-relative (x, y); later move
        ''' and click calls act on this stored press point.
        ''' </summary>
        Sub Press(ByVal x As Integer, ByVal y As Integer)
            OnMouseDown(New MouseEventArgs(MouseButtons.Left, 1, x, y, 0))
        End Sub

        Sub MoveHeld()
            ' Coordinates are zero on purpose; the drag test expects the form to read the real
            ' Cursor.Position instead of these event arguments.
            OnMouseMove(New MouseEventArgs(MouseButtons.Left, 0, 0, 0, 0))
        End Sub

        Sub ClickHere()
            OnClick(EventArgs.Empty)
        End Sub
    End Class

    <Fact>
    Sub SettingsBoxesStartAt240And320AndKeepTheLastNumber()
        Using Dialog As New SettingsDialog
            Assert.Equal(240, Dialog.BsWidth)
            Assert.Equal(320, Dialog.BsHeight)
            ' Only "128" should take effect among these three entries; "12x" and "1e10" are
            ' expected to leave width at 128.
            Dialog.TextBox1.Text = "128"
            Dialog.TextBox1.Text = "12x"
            Dialog.TextBox1.Text = "1e10"
            Dialog.TextBox2.Text = "160"
            Assert.Equal(128, Dialog.BsWidth)
            Assert.Equal(160, Dialog.BsHeight)
        End Using
    End Sub

    <Fact>
    Sub ClickInTheCloseAreaClosesTheForm()
        Dim Form As New PressedForm
        Form.Show()
        ' Press near the right end of the top strip; the following click must dispose the form, so
        ' no Using block is needed.
        Form.Press(290, 10)
        Form.ClickHere()
        Assert.True(Form.IsDisposed)
    End Sub

    <Fact>
    Sub DragFromTheTitleBarMovesTheWindowToTheCursorLessThePressPoint()
        Using Form As New PressedForm
            Form.Show()
            Form.Press(100, 7)
            Cursor.Position = New Point(500, 350)
            Form.MoveHeld()
            ' The window moves to the cursor less the press point: (500 - 100, 350 - 7) gives
            ' (400, 343).
            Assert.Equal(New Point(400, 343), Form.Location)
        End Using
    End Sub

    <Fact>
    Sub DragFromBelowTheTitleBarLeavesTheWindow()
        Using Form As New PressedForm
            Form.Show()
            Dim Before As Point = Form.Location
            ' A press at y = 60 is expected to fall outside the drag strip, so moving the cursor
            ' must not shift the window.
            Form.Press(100, 60)
            Cursor.Position = New Point(500, 350)
            Form.MoveHeld()
            Assert.Equal(Before, Form.Location)
        End Using
    End Sub

End Class
