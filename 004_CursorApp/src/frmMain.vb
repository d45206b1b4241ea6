Partial Public Class frmMain

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        ' On Close button click, exit the application
        Application.Exit()
    End Sub


    Private Sub frmMain_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Dim rectTemp As Rectangle
        Dim pntTemp As Point

        ' Place the cursor to center of the screen
        rectTemp = Me.ClientRectangle
        ' For the 292x273 client area this gives (146, 136), because CInt rounds 136.5 to the even
        ' 136.
        pntTemp = New Point(CInt(rectTemp.Width / 2), CInt(rectTemp.Height / 2))
        System.Windows.Forms.Cursor.Position = Me.PointToScreen(pntTemp)

    End Sub

    ''' <summary>
    ''' Hide must stay paired with the Show in MouseLeave, as each call moves a display counter.
    ''' </summary>
    Private Sub lbHide_MouseEnter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lbHide.MouseEnter
        ' Hide cursor when enter the hide label area
        System.Windows.Forms.Cursor.Hide()

    End Sub

    Private Sub lbHide_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lbHide.MouseLeave

        ' Show cursor when leave the hide label area
        System.Windows.Forms.Cursor.Show()

    End Sub

    ''' <summary>
    ''' Cursor.Clip takes screen coordinates, so the client rectangle is converted first; it is
    ''' reapplied on every activation, not only at load.
    ''' </summary>
    Private Sub frmMain_Activated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Activated

        ' Clip cursor within the client area
        System.Windows.Forms.Cursor.Clip = Me.RectangleToScreen(Me.ClientRectangle)

    End Sub

    Private Sub lbBaloon_MouseEnter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lbBaloon.MouseEnter

        ' Change the cursor appearance when entering the Baloon label
        Static cursorTemp As New Cursor(Reflection.Assembly.GetExecutingAssembly.GetManifestResourceStream("CursorApp.baloon.cur"))
        Me.Cursor = cursorTemp

    End Sub

    Private Sub lbBaloon_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lbBaloon.MouseLeave

        ' Change Cursor appearance to original when leave the Baloon label
        Me.Cursor = System.Windows.Forms.Cursors.Default

    End Sub

End Class
