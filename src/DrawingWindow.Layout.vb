Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Input

Partial Public Class DrawingWindow
    Inherits Window

    ''' <summary>
    ''' MouseUp fires on release of any mouse button, right and middle included, not only the left
    ''' one.
    ''' </summary>
    Private Sub OnYanMouseUp(sender As Object, e As MouseButtonEventArgs) Handles SideImage.MouseUp
        yanahizakodlari()
    End Sub

End Class
