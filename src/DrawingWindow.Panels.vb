' Runs the drawing window's side panel, pop-up panels and quick tool buttons. Mode changes set one
' of seven mode flags True and clear the other six, and most also close any open pop-up panels.
' Page actions go to the current entry of kagitlar, picked from _pageNumber, where 0 maps to index
' 20 and any other value n maps to index n - 1. A placed image is resized by dragging
' buyutmedugmesi; boyutlandir and farekonumu carry the drag across MouseDown, MouseMove and
' MouseUp. The window also saves a screen capture as PNG, places a PNG shape on the page, reshapes
' the pen tip and zooms images with Ctrl plus the mouse wheel.
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Input
Imports System.Windows.Media
Imports System.Windows.Media.Imaging

Partial Public Class DrawingWindow
    Inherits Window

#Region " yan page yan panel yan hızlı kontroller "

    ''' <summary>
    ''' Puts the side panel in its collapsed state, showing only the opener controls;
    ''' elipsac_MouseUp reverses this.
    ''' </summary>
    Private Sub yanahizakodlari()

        panelac.Visibility = Windows.Visibility.Visible
        elipsac.Visibility = Windows.Visibility.Visible
        panel.Visibility = Windows.Visibility.Hidden

    End Sub

    Private Sub elipsac_MouseUp(sender As Object, e As MouseButtonEventArgs) Handles elipsac.MouseUp

        panel.Visibility = Windows.Visibility.Visible
        panelac.Visibility = Windows.Visibility.Hidden
        elipsac.Visibility = Windows.Visibility.Hidden

    End Sub

#End Region

    ''' <summary>
    ''' Closes every pop-up panel. The vertical scrollbar is hidden too, and cubugugoster_Click
    ''' brings it back; a Hidden scrollbar still lets the content scroll.
    ''' </summary>
    Private Sub acilirpanellerigizle()

        SizePanel.Visibility = Windows.Visibility.Hidden

        geometri.Visibility = Windows.Visibility.Hidden

        aracpaneli.Visibility = Windows.Visibility.Hidden

        cevappaneli.Visibility = Windows.Visibility.Hidden

        kaydirma.VerticalScrollBarVisibility = ScrollBarVisibility.Hidden

        SizeCanvas.Visibility = Windows.Visibility.Hidden

    End Sub

    ''' <summary>
    ''' Hovering over any of these seven tool buttons closes whatever pop-up panel is open.
    ''' </summary>
    Private Sub kalem_MouseMove(sender As Object, e As MouseEventArgs) Handles kalem.MouseMove, pasifdugmesi.MouseMove, SelectButton.MouseMove, sil.MouseMove, alinti.MouseMove, gerii.MouseMove, ScreenTextButton.MouseMove

        acilirpanellerigizle()

    End Sub

    Private Sub alintiyabasla_Click(sender As Object, e As RoutedEventArgs) Handles alintiyabasla.Click

        ' Switches to quote mode. The same seven flags are written in every mode switch so that
        ' only one mode stays active.
        cizgisorgu = False
        silgiaktif = False
        cizgisilaktif = False
        dogrusorgu = False
        secaktif = False
        alintiaktif = True
        noneaktif = False

        aktif()

        TextLabel.Visibility = Windows.Visibility.Hidden
        ClosePanelImage.Visibility = Windows.Visibility.Hidden
        alintiyabasla.Visibility = Windows.Visibility.Hidden
        saydam.Cursor = Cursors.Cross

    End Sub

    ''' <summary>
    ''' Leaves quote mode and restores the normal view. The scroll offset saved in kaydirmahafizasi
    ''' is reapplied after navigating back to the page and then reset to 0, so a stale offset is not
    ''' reused later.
    ''' </summary>
    Private Sub kapa_MouseUp(sender As Object, e As MouseButtonEventArgs) Handles ClosePanelImage.MouseUp

        TextLabel.Visibility = Windows.Visibility.Hidden
        ClosePanelImage.Visibility = Windows.Visibility.Hidden
        alintiyabasla.Visibility = Windows.Visibility.Hidden

        sayfalar.Visibility = Windows.Visibility.Visible

        ' Page numbers start at 1 and map to kagitlar(_pageNumber - 1); for example, page 3 uses
        ' kagitlar(2). A page number of 0 uses kagitlar(20).
        If _pageNumber = 0 Then

            katman.Navigate(kagitlar(20))

        Else

            katman.Navigate(kagitlar(_pageNumber - 1))

        End If

        panel.Visibility = Windows.Visibility.Visible

        undo2()

        aktif()

        saydam.EditingMode = InkCanvasEditingMode.Ink

        kaydirma.ScrollToVerticalOffset(kaydirmahafizasi)

        kaydirmahafizasi = 0

        ApplyPenColor()

        cubugugoster.Visibility = Windows.Visibility.Visible

    End Sub

    Private Sub ekranpngkayit_Click(sender As Object, e As RoutedEventArgs) Handles ekranpngkayit.Click

        ' The pop-ups are closed before capturing so they do not appear in the image.
        acilirpanellerigizle()

        Dim saveFile As New System.Windows.Forms.SaveFileDialog
        saveFile.FileName = "ekran.png"
        saveFile.Filter = "PNG file's |*.png"

        ' The bitmap is two pixels smaller than the primary screen in each direction and is copied
        ' from the top-left corner. For example, a 1920x1080 screen gives a 1918x1078 image.
        Dim bounds As System.Drawing.Rectangle = System.Windows.Forms.Screen.PrimaryScreen.Bounds

        Dim ekransizesi As System.Drawing.Size
        ekransizesi.Width = bounds.Width - 2
        ekransizesi.Height = bounds.Height - 2

        Dim ekrangoruntu As System.Drawing.Bitmap = New System.Drawing.Bitmap(bounds.Width - 2, bounds.Height - 2, System.Drawing.Imaging.PixelFormat.Format32bppArgb)

        Dim grafikler As System.Drawing.Graphics = System.Drawing.Graphics.FromImage(ekrangoruntu)

        ' The capture is taken before the save dialog opens, so the dialog does not appear in the
        ' image.
        grafikler.CopyFromScreen(0, 0, 0, 0, ekransizesi, System.Drawing.CopyPixelOperation.SourceCopy)
        grafikler.Dispose()

        If saveFile.ShowDialog = Windows.Forms.DialogResult.OK Then

            ekrangoruntu.Save(saveFile.FileName)

        End If
        ' The bitmap is disposed whether the user saves or cancels.
        ekrangoruntu.Dispose()

    End Sub

    Private Sub digersekiller_Click(sender As Object, e As RoutedEventArgs) Handles digersekiller.Click

        acilirpanellerigizle()

        Dim yerelresim As New System.Windows.Forms.OpenFileDialog

        ' The dialog opens in the veriler\geo folder under programinyolu and lists only PNG files.
        yerelresim.InitialDirectory = programinyolu & "\veriler\geo\"

        yerelresim.Filter = "PNG Dosyaları |*.png"

        Dim resim As ImageSource

        If yerelresim.ShowDialog = Windows.Forms.DialogResult.OK Then

            basla.geneldegiskenler.resimekleniyor = True

            resim = New BitmapImage(New Uri(yerelresim.FileName))

            ' Placing a shape turns off every drawing mode. The InkCanvas is given a fully
            ' transparent background and editing mode None, so the mouse reaches the placed image
            ' instead of drawing ink.
            cizgisorgu = False
            silgiaktif = False
            cizgisilaktif = False
            dogrusorgu = False
            secaktif = False
            alintiaktif = False
            noneaktif = True

            saydam.Background = New SolidColorBrush(ColorConverter.ConvertFromString("#00000000"))
            saydam.Cursor = Cursors.ScrollAll
            saydam.EditingMode = InkCanvasEditingMode.None

            acilirpanellerigizle()

            If _pageNumber = 0 Then
                ' The current scroll offset is rounded to an Integer and passed to the page with
                ' the image.
                kagitlar(20).digersekiller(resim, CInt(kaydirma.VerticalOffset))
            Else
                kagitlar(_pageNumber - 1).digersekiller(resim, CInt(kaydirma.VerticalOffset))
            End If

        End If

    End Sub

    Private Sub solustkose_MouseUp(sender As Object, e As MouseButtonEventArgs) Handles solustkose.MouseUp

        ' Removes the ogren element from the canvas and hides both of its handles.
        saydam.Children.Remove(ogren)

        solustkose.Visibility = Windows.Visibility.Hidden
        buyutmedugmesi.Visibility = Windows.Visibility.Hidden

    End Sub

    Private Sub buyutmedugmesi_MouseDown(sender As Object, e As MouseButtonEventArgs) Handles buyutmedugmesi.MouseDown

        ' Records where inside the handle the pointer was pressed, so that MouseMove can keep the
        ' handle at the same spot under the pointer.
        boyutlandir = True

        farekonumu.X = Mouse.GetPosition(buyutmedugmesi).X
        farekonumu.Y = Mouse.GetPosition(buyutmedugmesi).Y

    End Sub

    Private Sub buyutmedugmesi_MouseMove(sender As Object, e As MouseEventArgs) Handles buyutmedugmesi.MouseMove

        If boyutlandir = True Then

            Dim imgfare As Point
            Dim kaydirmadegeri As Double

            ' The pointer position is relative to silgicanvas. ogren's top is converted into the
            ' same frame by subtracting the scroll offset.
            imgfare = e.GetPosition(silgicanvas)
            kaydirmadegeri = InkCanvas.GetTop(ogren) - kaydirma.VerticalOffset

            Canvas.SetLeft(buyutmedugmesi, (imgfare.X - farekonumu.X))
            Canvas.SetTop(buyutmedugmesi, (imgfare.Y - farekonumu.Y))

            ' Width is the distance from ogren's left edge to the handle. Height is the distance
            ' from ogren's top to the handle plus 15. Math.Abs keeps both sizes positive when the
            ' handle is dragged past the opposite edge.
            ogren.Width = Math.Abs(Canvas.GetLeft(buyutmedugmesi) - InkCanvas.GetLeft(ogren))
            ogren.Height = Math.Abs(Canvas.GetTop(buyutmedugmesi) - kaydirmadegeri + 15)

            ' solustkose moves to the handle's X position, one image height above it.
            Canvas.SetLeft(solustkose, (imgfare.X - farekonumu.X))
            Canvas.SetTop(solustkose, (imgfare.Y - farekonumu.Y - ogren.Height))

            buyutmedugmesi.Visibility = Windows.Visibility.Visible
            solustkose.Visibility = Windows.Visibility.Visible

        End If

    End Sub

    Private Sub buyutmedugmesi_MouseUp(sender As Object, e As MouseButtonEventArgs) Handles buyutmedugmesi.MouseUp

        boyutlandir = False
        buyutmedugmesi.Visibility = Windows.Visibility.Hidden
        solustkose.Visibility = Windows.Visibility.Hidden

    End Sub

    Private Sub artir_Click(sender As Object, e As RoutedEventArgs) Handles artir.Click

        If _pageNumber = 0 Then kagitlar(20).artir() Else kagitlar(_pageNumber - 1).artir()

    End Sub

    Private Sub azalt_Click(sender As Object, e As RoutedEventArgs) Handles azalt.Click

        If _pageNumber = 0 Then kagitlar(20).azalt() Else kagitlar(_pageNumber - 1).azalt()

    End Sub

    Private Sub standart_Click(sender As Object, e As RoutedEventArgs) Handles standart.Click

        If _pageNumber = 0 Then kagitlar(20).standart() Else kagitlar(_pageNumber - 1).standart()

    End Sub

    ''' <summary>
    ''' Shows the vertical scrollbar again and hides the resize handles.
    ''' </summary>
    Private Sub cubugugoster_Click(sender As Object, e As RoutedEventArgs) Handles cubugugoster.Click

        solustkose.Visibility = Windows.Visibility.Hidden
        buyutmedugmesi.Visibility = Windows.Visibility.Hidden

        kaydirma.VerticalScrollBarVisibility = ScrollBarVisibility.Visible

    End Sub

    ''' <summary>
    ''' Any scroll hides the handles, because their positions were computed for the scroll offset at
    ''' drag time.
    ''' </summary>
    Private Sub kaydirma_ScrollChanged(sender As Object, e As ScrollChangedEventArgs) Handles kaydirma.ScrollChanged

        solustkose.Visibility = Windows.Visibility.Hidden
        buyutmedugmesi.Visibility = Windows.Visibility.Hidden

    End Sub

    Private Sub kalemayarlari_Click(sender As Object, e As RoutedEventArgs) Handles kalemayarlari.Click

        ' Toggles the pen settings panel. Other pop-ups are closed only when it opens, but pen
        ' mode is selected either way.
        If SizeCanvas.Visibility = Windows.Visibility.Hidden Then

            acilirpanellerigizle()

            SizeCanvas.Visibility = Windows.Visibility.Visible

        Else

            SizeCanvas.Visibility = Windows.Visibility.Hidden

        End If

        cizgisorgu = True
        silgiaktif = False
        cizgisilaktif = False
        dogrusorgu = False
        secaktif = False
        alintiaktif = False
        noneaktif = False

        saydam.Cursor = Cursors.Arrow
        saydam.EditingMode = InkCanvasEditingMode.Ink

        ' pasifdugmesi's background is set only on the first pass while pasifdugmesikapali is False.
        If pasifdugmesikapali = False Then

            pasifdugmesikapali = True

            pasifdugmesi.Background = New SolidColorBrush(ColorConverter.ConvertFromString("#FFF4F5FD"))

        End If

        aktif()

    End Sub

    Private Sub normal_Click(sender As Object, e As RoutedEventArgs) Handles normal.Click

        _penTip = "normal"

        ucsec()

    End Sub

    Private Sub kesik_Click(sender As Object, e As RoutedEventArgs) Handles kesik.Click

        _penTip = "kesik1"

        ucsec()

    End Sub

    Private Sub kesik2_Click(sender As Object, e As RoutedEventArgs) Handles kesik2.Click

        _penTip = "kesik2"

        ucsec()

    End Sub

    ''' <summary>
    ''' Sets the pen tip from _strokeWidth. "normal" gives a square tip, "kesik1" a flat wide tip
    ''' and "kesik2" a tall narrow tip. For example, a width of 6 gives 3 by 12 for kesik1 and 12 by
    ''' 3 for kesik2. CInt rounds halves to even, so a width of 5 gives 2 by 10. Any other _penTip
    ''' value changes nothing and leaves the pop-ups open.
    ''' </summary>
    Private Sub ucsec()

        If _penTip = "normal" Then

            saydam.DefaultDrawingAttributes.Height = _strokeWidth
            saydam.DefaultDrawingAttributes.Width = _strokeWidth
            acilirpanellerigizle()

        ElseIf _penTip = "kesik1" Then

            saydam.DefaultDrawingAttributes.Height = CInt(_strokeWidth / 2)
            saydam.DefaultDrawingAttributes.Width = _strokeWidth * 2
            acilirpanellerigizle()

        ElseIf _penTip = "kesik2" Then

            saydam.DefaultDrawingAttributes.Height = _strokeWidth * 2
            saydam.DefaultDrawingAttributes.Width = CInt(_strokeWidth / 2)
            acilirpanellerigizle()

        End If

    End Sub

    Private Sub kaydirma_PreviewMouseWheel(sender As Object, e As MouseWheelEventArgs) Handles kaydirma.PreviewMouseWheel

        ' Only wheel events that start on an Image are handled; other events scroll as usual.
        If TypeOf e.OriginalSource Is Image Then

            Dim imag As Image = e.OriginalSource

            ' With Ctrl held down, the image is zoomed by 10% per wheel notch. Without Ctrl the
            ' event is swallowed, so the wheel does nothing over an image.
            If IsKeyPushedDown(System.Windows.Forms.Keys.ControlKey) Then

                e.Handled = True

                Dim siza As Integer = imag.Height
                Dim siza2 As Integer = imag.Width

                If e.Delta > 0 Then

                    ' The width is scaled by the same ratio as the height to keep the aspect
                    ' ratio. Example: height 100 and width 200 become 110 and 220 when zooming in,
                    ' or 90 and 180 when zooming out. Results are stored as Integer, so they are
                    ' rounded.
                    siza = siza + siza * 0.1
                    siza2 = (siza2 / siza) * (siza + siza * 0.1)

                Else

                    siza = siza - siza * 0.1
                    siza2 = (siza2 / siza) * (siza - siza * 0.1)

                End If

                imag.Height = siza
                imag.Width = siza2

            Else

                e.Handled = True

            End If

        End If

    End Sub


    ''' <summary>
    ''' Takes a WinForms Keys value. Its numeric values match Win32 virtual-key codes, so it can be
    ''' passed straight to GetAsyncKeyState.
    ''' </summary>
    Public Shared Function IsKeyPushedDown(ByVal vKey As System.Windows.Forms.Keys) As Boolean

        ' GetAsyncKeyState is read at call time. Only the high bit, set while the key is held,
        ' counts as pressed.
        Return 0 <> (GetAsyncKeyState(vKey) And &H8000)

    End Function

End Class
