Imports Xunit

' Moves the real pointer over frmMain on the X display, so Mono raises the labels' mouse events.
' Mono's X11 driver leaves Cursor.Clip, Cursor.Hide and Cursor.Show undone, so those effects
' can't be read back here.
Public Class FrmMainTests

    Private Shared Sub MoveTo(ByVal form As Form, ByVal target As Control)
        Cursor.Position = target.PointToScreen(New Point(target.Width \ 2, target.Height \ 2))
        For i As Integer = 1 To 20
            Application.DoEvents()
            Threading.Thread.Sleep(10)
        Next
    End Sub

    <Fact>
    Public Sub Start_PutsTheCursorAtTheClientCentre()
        Dim centre As Point
        Using form As New frmMain()
            AddHandler form.Load, Sub() centre = form.PointToScreen(New Point(CInt(form.ClientRectangle.Width / 2), CInt(form.ClientRectangle.Height / 2)))
            form.Show()
            Application.DoEvents()
            Assert.Equal(centre, Cursor.Position)
        End Using
    End Sub

    <Fact>
    Public Sub BalloonZone_ShowsTheEmbeddedCursorThenTheDefault()
        Using form As New frmMain()
            form.Show()
            MoveTo(form, form.lbBaloon)
            Assert.NotEqual(Cursors.Default, form.Cursor)
            MoveTo(form, form.lbHide)
            Assert.Equal(Cursors.Default, form.Cursor)
        End Using
    End Sub

    <Fact>
    Public Sub CloseButton_EndsTheProgram()
        Dim form As New frmMain()
        form.Show()
        Application.DoEvents()
        form.btnClose.PerformClick()
        Application.DoEvents()
        Assert.True(form.IsDisposed OrElse Not form.Visible)
    End Sub
End Class
