' Forwards a mouse-button release on the SideImage control to yanahizakodlari, which performs the
' window's response to that click.
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Input
Imports System.Windows.Interop
Imports System.Drawing.Imaging
Imports System.Drawing.Drawing2D
Imports System.Windows.Ink
Imports System.Windows.Media.Animation
Imports System.Windows.Media.Effects
Imports System.Windows.Shapes

Partial Public Class DrawingWindow
    Inherits Window

    ''' <summary>
    ''' Fires for any mouse button released over SideImage, not only the left one.
    ''' </summary>
    Private Sub OnYanMouseUp(sender As Object, e As MouseButtonEventArgs) Handles SideImage.MouseUp
        yanahizakodlari()
    End Sub

End Class
