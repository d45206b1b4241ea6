' Stand-in for the VB6 compatibility library (Microsoft.VisualBasic.Compatibility), which can't be
' had here: only the members that the user manager calls.
Namespace VB6

    Public Module Support
        'Text of a list item
        Public Function GetItemString(ByVal LB As ListBox, ByVal Index As Integer) As String
            Return LB.Items(Index).ToString()
        End Function

        'Data kept with a list item
        Public Function GetItemData(ByVal LB As ListBox, ByVal Index As Integer) As Integer
            Return DirectCast(LB.Items(Index), ListBoxItem).ItemData
        End Function

        Public Sub SetItemData(ByVal LB As ListBox, ByVal Index As Integer, ByVal ItemData As Integer)
            LB.Items(Index) = New ListBoxItem(LB.Items(Index).ToString(), ItemData)
        End Sub

        'The program's folder, without a trailing separator
        Public Function GetPath() As String
            Return System.AppDomain.CurrentDomain.BaseDirectory.TrimEnd(System.IO.Path.DirectorySeparatorChar)
        End Function
    End Module

    'A list item that carries a number beside its text
    Public Class ListBoxItem
        Public ItemString As String
        Public ItemData As Integer

        Public Sub New(ByVal ItemString As String, ByVal ItemData As Integer)
            Me.ItemString = ItemString
            Me.ItemData = ItemData
        End Sub

        Public Overrides Function ToString() As String
            Return ItemString
        End Function
    End Class

End Namespace
