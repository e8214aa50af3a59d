' Switches the drawing window among twenty numbered pages and a screen page (page 0), sets the
' current page's background style, and builds line, rectangle, ellipse and circle shapes from two
' points. The page buttons and the back and forward arrows share one order of steps.
' sayfayiyedekle runs while saydam still holds the old page, then saydam's strokes and children
' are cleared, katman navigates to the new kagitlar entry, _pageNumber changes, sayfayigeriyukle
' runs, and butonrengi re-highlights. Page n lives in kagitlar(n - 1), and page 0 uses
' kagitlar(20). The shape builders share color1, _strokeWidth, dogrulistesi and saydam, and
' line_MouseUp picks the line tool through shared flags.
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Input
Imports System.Windows.Media
Partial Public Class DrawingWindow
    Inherits Window

    ''' <summary>
    ''' Highlights the one button that matches secili and resets every other button. 0 selects
    ''' ScreenTextButton and 1 to 20 select the page buttons. Any other value leaves no button
    ''' highlighted. It ends by hiding the pop-up panels and showing cubugugoster, so every page
    ''' change also closes open menus.
    ''' </summary>
    Private Sub butonrengi(secili As Integer)
        ' ScreenTextButton resets to the same colour string used for pasifdugmesi, not to White
        ' like the page buttons.
        If secili = 0 Then ScreenTextButton.Background = Brushes.LightGreen Else ScreenTextButton.Background = New SolidColorBrush(ColorConverter.ConvertFromString("#FFF4F5FD"))

        If secili = 1 Then sayfa1.Background = Brushes.LightGreen Else sayfa1.Background = Brushes.White
        If secili = 2 Then sayfa2.Background = Brushes.LightGreen Else sayfa2.Background = Brushes.White
        If secili = 3 Then sayfa3.Background = Brushes.LightGreen Else sayfa3.Background = Brushes.White
        If secili = 4 Then sayfa4.Background = Brushes.LightGreen Else sayfa4.Background = Brushes.White
        If secili = 5 Then PageButton5.Background = Brushes.LightGreen Else PageButton5.Background = Brushes.White
        If secili = 6 Then PageButton6.Background = Brushes.LightGreen Else PageButton6.Background = Brushes.White
        If secili = 7 Then PageButton7.Background = Brushes.LightGreen Else PageButton7.Background = Brushes.White
        If secili = 8 Then sayfa8.Background = Brushes.LightGreen Else sayfa8.Background = Brushes.White
        If secili = 9 Then sayfa9.Background = Brushes.LightGreen Else sayfa9.Background = Brushes.White
        If secili = 10 Then sayfa10.Background = Brushes.LightGreen Else sayfa10.Background = Brushes.White
        If secili = 11 Then PageButton11.Background = Brushes.LightGreen Else PageButton11.Background = Brushes.White
        If secili = 12 Then PageButton12.Background = Brushes.LightGreen Else PageButton12.Background = Brushes.White
        If secili = 13 Then PageButton13.Background = Brushes.LightGreen Else PageButton13.Background = Brushes.White
        If secili = 14 Then PageButton14.Background = Brushes.LightGreen Else PageButton14.Background = Brushes.White
        If secili = 15 Then PageButton15.Background = Brushes.LightGreen Else PageButton15.Background = Brushes.White
        If secili = 16 Then PageButton16.Background = Brushes.LightGreen Else PageButton16.Background = Brushes.White
        If secili = 17 Then PageButton17.Background = Brushes.LightGreen Else PageButton17.Background = Brushes.White
        If secili = 18 Then PageButton18.Background = Brushes.LightGreen Else PageButton18.Background = Brushes.White
        If secili = 19 Then PageButton19.Background = Brushes.LightGreen Else PageButton19.Background = Brushes.White
        If secili = 20 Then PageButton20.Background = Brushes.LightGreen Else PageButton20.Background = Brushes.White

        ' Runs after the colours are set, so a page switch made from inside a pop-up panel also
        ' closes that panel.
        acilirpanellerigizle()
        cubugugoster.Visibility = Windows.Visibility.Visible
    End Sub
    ''' <summary>
    ''' Each of the twenty page handlers below follows this body and differs only in the page number
    ''' and the kagitlar index, which is always one less than the page number.
    ''' </summary>
    Private Sub sayfa1_Click(sender As Object, e As RoutedEventArgs) Handles sayfa1.Click
        ' Clicking the current page does nothing. Going on would back up and clear saydam, then
        ' reload the same page.
        If _pageNumber = 1 Then Exit Sub
        ' Must run before saydam is cleared and before _pageNumber changes, so it still sees the
        ' old page's strokes and children under the old page number.
        sayfayiyedekle()
        ' Both ink strokes and child elements, such as shapes added by the shape builders, are
        ' removed. Only sayfayigeriyukle can bring the new page's content back.
        saydam.Strokes.Clear()
        saydam.Children.Clear()
        ' Page 1 is stored at index 0. Page 7, for example, navigates to kagitlar(6).
        katman.Navigate(kagitlar(0))
        ' Each page change turns the pasifdugmesi toggle off and restores its unpressed
        ' background.
        pasifdugmesikapali = True
        pasifdugmesi.Background = New SolidColorBrush(ColorConverter.ConvertFromString("#FFF4F5FD"))
        ' Set before sayfayigeriyukle so that the reload works against the new page number.
        _pageNumber = 1
        sayfayigeriyukle()
        butonrengi(_pageNumber)
    End Sub

    Private Sub sayfa2_Click(sender As Object, e As RoutedEventArgs) Handles sayfa2.Click
        If _pageNumber = 2 Then Exit Sub
        sayfayiyedekle()
        saydam.Strokes.Clear()
        saydam.Children.Clear()
        katman.Navigate(kagitlar(1))
        pasifdugmesikapali = True
        pasifdugmesi.Background = New SolidColorBrush(ColorConverter.ConvertFromString("#FFF4F5FD"))
        _pageNumber = 2
        sayfayigeriyukle()
        butonrengi(_pageNumber)
    End Sub

    Private Sub sayfa3_Click(sender As Object, e As RoutedEventArgs) Handles sayfa3.Click
        If _pageNumber = 3 Then Exit Sub
        sayfayiyedekle()
        saydam.Strokes.Clear()
        saydam.Children.Clear()
        katman.Navigate(kagitlar(2))
        pasifdugmesikapali = True
        pasifdugmesi.Background = New SolidColorBrush(ColorConverter.ConvertFromString("#FFF4F5FD"))
        _pageNumber = 3
        sayfayigeriyukle()
        butonrengi(_pageNumber)
    End Sub

    Private Sub sayfa4_Click(sender As Object, e As RoutedEventArgs) Handles sayfa4.Click
        If _pageNumber = 4 Then Exit Sub
        sayfayiyedekle()
        saydam.Strokes.Clear()
        saydam.Children.Clear()
        katman.Navigate(kagitlar(3))
        pasifdugmesikapali = True
        pasifdugmesi.Background = New SolidColorBrush(ColorConverter.ConvertFromString("#FFF4F5FD"))
        _pageNumber = 4
        sayfayigeriyukle()
        butonrengi(_pageNumber)
    End Sub

    ''' <summary>
    ''' Handles PageButton5, although the handler keeps the sayfa5 name. Pages 5–7 and 11–20 use
    ''' PageButton controls, while the others use sayfa controls.
    ''' </summary>
    Private Sub sayfa5_Click(sender As Object, e As RoutedEventArgs) Handles PageButton5.Click
        If _pageNumber = 5 Then Exit Sub
        sayfayiyedekle()
        saydam.Strokes.Clear()
        saydam.Children.Clear()
        katman.Navigate(kagitlar(4))
        pasifdugmesikapali = True
        pasifdugmesi.Background = New SolidColorBrush(ColorConverter.ConvertFromString("#FFF4F5FD"))
        _pageNumber = 5
        sayfayigeriyukle()
        butonrengi(_pageNumber)
    End Sub

    Private Sub sayfa6_Click(sender As Object, e As RoutedEventArgs) Handles PageButton6.Click
        If _pageNumber = 6 Then Exit Sub
        sayfayiyedekle()
        saydam.Strokes.Clear()
        saydam.Children.Clear()
        katman.Navigate(kagitlar(5))
        pasifdugmesikapali = True
        pasifdugmesi.Background = New SolidColorBrush(ColorConverter.ConvertFromString("#FFF4F5FD"))
        _pageNumber = 6
        sayfayigeriyukle()
        butonrengi(_pageNumber)
    End Sub

    Private Sub sayfa7_Click(sender As Object, e As RoutedEventArgs) Handles PageButton7.Click
        If _pageNumber = 7 Then Exit Sub
        sayfayiyedekle()
        saydam.Strokes.Clear()
        saydam.Children.Clear()
        katman.Navigate(kagitlar(6))
        pasifdugmesikapali = True
        pasifdugmesi.Background = New SolidColorBrush(ColorConverter.ConvertFromString("#FFF4F5FD"))
        _pageNumber = 7
        sayfayigeriyukle()
        butonrengi(_pageNumber)

    End Sub

    Private Sub sayfa8_Click(sender As Object, e As RoutedEventArgs) Handles sayfa8.Click
        If _pageNumber = 8 Then Exit Sub
        sayfayiyedekle()
        saydam.Strokes.Clear()
        saydam.Children.Clear()
        katman.Navigate(kagitlar(7))
        pasifdugmesikapali = True
        pasifdugmesi.Background = New SolidColorBrush(ColorConverter.ConvertFromString("#FFF4F5FD"))
        _pageNumber = 8
        sayfayigeriyukle()
        butonrengi(_pageNumber)

    End Sub

    Private Sub sayfa9_Click(sender As Object, e As RoutedEventArgs) Handles sayfa9.Click
        If _pageNumber = 9 Then Exit Sub
        sayfayiyedekle()
        saydam.Strokes.Clear()
        saydam.Children.Clear()
        katman.Navigate(kagitlar(8))
        pasifdugmesikapali = True
        pasifdugmesi.Background = New SolidColorBrush(ColorConverter.ConvertFromString("#FFF4F5FD"))
        _pageNumber = 9
        sayfayigeriyukle()
        butonrengi(_pageNumber)

    End Sub

    Private Sub sayfa10_Click(sender As Object, e As RoutedEventArgs) Handles sayfa10.Click
        If _pageNumber = 10 Then Exit Sub
        sayfayiyedekle()
        saydam.Strokes.Clear()
        saydam.Children.Clear()
        katman.Navigate(kagitlar(9))
        pasifdugmesikapali = True
        pasifdugmesi.Background = New SolidColorBrush(ColorConverter.ConvertFromString("#FFF4F5FD"))
        _pageNumber = 10
        sayfayigeriyukle()
        butonrengi(_pageNumber)

    End Sub

    Private Sub sayfa11_Click(sender As Object, e As RoutedEventArgs) Handles PageButton11.Click
        If _pageNumber = 11 Then Exit Sub
        sayfayiyedekle()
        saydam.Strokes.Clear()
        saydam.Children.Clear()
        katman.Navigate(kagitlar(10))
        pasifdugmesikapali = True
        pasifdugmesi.Background = New SolidColorBrush(ColorConverter.ConvertFromString("#FFF4F5FD"))
        _pageNumber = 11
        sayfayigeriyukle()
        butonrengi(_pageNumber)

    End Sub

    Private Sub sayfa12_Click(sender As Object, e As RoutedEventArgs) Handles PageButton12.Click
        If _pageNumber = 12 Then Exit Sub
        sayfayiyedekle()
        saydam.Strokes.Clear()
        saydam.Children.Clear()
        katman.Navigate(kagitlar(11))
        pasifdugmesikapali = True
        pasifdugmesi.Background = New SolidColorBrush(ColorConverter.ConvertFromString("#FFF4F5FD"))
        _pageNumber = 12
        sayfayigeriyukle()
        butonrengi(_pageNumber)

    End Sub

    Private Sub sayfa13_Click(sender As Object, e As RoutedEventArgs) Handles PageButton13.Click
        If _pageNumber = 13 Then Exit Sub
        sayfayiyedekle()
        saydam.Strokes.Clear()
        saydam.Children.Clear()
        katman.Navigate(kagitlar(12))
        pasifdugmesikapali = True
        pasifdugmesi.Background = New SolidColorBrush(ColorConverter.ConvertFromString("#FFF4F5FD"))
        _pageNumber = 13
        sayfayigeriyukle()
        butonrengi(_pageNumber)

    End Sub

    Private Sub sayfa14_Click(sender As Object, e As RoutedEventArgs) Handles PageButton14.Click
        If _pageNumber = 14 Then Exit Sub
        sayfayiyedekle()
        saydam.Strokes.Clear()
        saydam.Children.Clear()
        katman.Navigate(kagitlar(13))
        pasifdugmesikapali = True
        pasifdugmesi.Background = New SolidColorBrush(ColorConverter.ConvertFromString("#FFF4F5FD"))
        _pageNumber = 14
        sayfayigeriyukle()
        butonrengi(_pageNumber)

    End Sub

    Private Sub sayfa15_Click(sender As Object, e As RoutedEventArgs) Handles PageButton15.Click
        If _pageNumber = 15 Then Exit Sub
        sayfayiyedekle()
        saydam.Strokes.Clear()
        saydam.Children.Clear()
        katman.Navigate(kagitlar(14))
        pasifdugmesikapali = True
        pasifdugmesi.Background = New SolidColorBrush(ColorConverter.ConvertFromString("#FFF4F5FD"))
        _pageNumber = 15
        sayfayigeriyukle()
        butonrengi(_pageNumber)

    End Sub

    Private Sub sayfa16_Click(sender As Object, e As RoutedEventArgs) Handles PageButton16.Click
        If _pageNumber = 16 Then Exit Sub
        sayfayiyedekle()
        saydam.Strokes.Clear()
        saydam.Children.Clear()
        katman.Navigate(kagitlar(15))
        pasifdugmesikapali = True
        pasifdugmesi.Background = New SolidColorBrush(ColorConverter.ConvertFromString("#FFF4F5FD"))
        _pageNumber = 16
        sayfayigeriyukle()
        butonrengi(_pageNumber)

    End Sub

    Private Sub sayfa17_Click(sender As Object, e As RoutedEventArgs) Handles PageButton17.Click
        If _pageNumber = 17 Then Exit Sub
        sayfayiyedekle()
        saydam.Strokes.Clear()
        saydam.Children.Clear()
        katman.Navigate(kagitlar(16))
        pasifdugmesikapali = True
        pasifdugmesi.Background = New SolidColorBrush(ColorConverter.ConvertFromString("#FFF4F5FD"))
        _pageNumber = 17
        sayfayigeriyukle()
        butonrengi(_pageNumber)

    End Sub

    Private Sub sayfa18_Click(sender As Object, e As RoutedEventArgs) Handles PageButton18.Click
        If _pageNumber = 18 Then Exit Sub
        sayfayiyedekle()
        saydam.Strokes.Clear()
        saydam.Children.Clear()
        katman.Navigate(kagitlar(17))
        pasifdugmesikapali = True
        pasifdugmesi.Background = New SolidColorBrush(ColorConverter.ConvertFromString("#FFF4F5FD"))
        _pageNumber = 18
        sayfayigeriyukle()
        butonrengi(_pageNumber)

    End Sub

    Private Sub sayfa19_Click(sender As Object, e As RoutedEventArgs) Handles PageButton19.Click
        If _pageNumber = 19 Then Exit Sub
        sayfayiyedekle()
        saydam.Strokes.Clear()
        saydam.Children.Clear()
        katman.Navigate(kagitlar(18))
        pasifdugmesikapali = True
        pasifdugmesi.Background = New SolidColorBrush(ColorConverter.ConvertFromString("#FFF4F5FD"))
        _pageNumber = 19
        sayfayigeriyukle()
        butonrengi(_pageNumber)

    End Sub

    ''' <summary>
    ''' Page 20 uses index 19, the last numbered page. kagitlar(20) is not a numbered page; it
    ''' belongs to page 0.
    ''' </summary>
    Private Sub sayfa20_Click(sender As Object, e As RoutedEventArgs) Handles PageButton20.Click
        If _pageNumber = 20 Then Exit Sub
        sayfayiyedekle()
        saydam.Strokes.Clear()
        saydam.Children.Clear()
        katman.Navigate(kagitlar(19))
        pasifdugmesikapali = True
        pasifdugmesi.Background = New SolidColorBrush(ColorConverter.ConvertFromString("#FFF4F5FD"))
        _pageNumber = 20
        sayfayigeriyukle()
        butonrengi(_pageNumber)

    End Sub
    ''' <summary>
    ''' Going back from page 1, or from the screen page 0, wraps round to page 20 instead of
    ''' stopping.
    ''' </summary>
    Private Sub gerisayfa_MouseUp(sender As Object, e As Input.MouseButtonEventArgs) Handles gerisayfa.MouseUp
        ' Page 0 goes back to page 20 as well, so the screen page sits before page 1 in the cycle.
        If _pageNumber = 1 Or _pageNumber = 0 Then
            sayfayiyedekle()
            saydam.Strokes.Clear()
            saydam.Children.Clear()
            katman.Navigate(kagitlar(19))
            _pageNumber = 20
            sayfayigeriyukle()
            butonrengi(_pageNumber)

        Else
            sayfayiyedekle()
            saydam.Strokes.Clear()
            saydam.Children.Clear()
            ' The number is lowered first and then turned into an index. From page 5, _pageNumber
            ' becomes 4 and katman navigates to kagitlar(3).
            _pageNumber = _pageNumber - 1
            katman.Navigate(kagitlar(_pageNumber - 1))
            sayfayigeriyukle()
            butonrengi(_pageNumber)
        End If
    End Sub
    ''' <summary>
    ''' Going forward from page 20 wraps round to page 1. Unlike the numbered buttons, both arrows
    ''' run even when the target is the page already shown.
    ''' </summary>
    Private Sub ilerisayfa_MouseUp(sender As Object, e As Input.MouseButtonEventArgs) Handles ilerisayfa.MouseUp
        If _pageNumber = 20 Then
            sayfayiyedekle()
            saydam.Strokes.Clear()
            saydam.Children.Clear()
            katman.Navigate(kagitlar(0))
            _pageNumber = 1
            sayfayigeriyukle()
            butonrengi(_pageNumber)

        Else
            sayfayiyedekle()
            saydam.Strokes.Clear()
            saydam.Children.Clear()
            ' From page 0 this branch gives _pageNumber 1 and kagitlar(0), so going forward from
            ' the screen page lands on page 1. From page 9 it gives page 10 and kagitlar(9).
            _pageNumber = _pageNumber + 1
            katman.Navigate(kagitlar(_pageNumber - 1))
            sayfayigeriyukle()
            butonrengi(_pageNumber)
        End If
    End Sub

    ''' <summary>
    ''' Opens or closes aracpaneli. Before opening, it hides the other pop-up panels so only this
    ''' one shows. Only Hidden counts as closed; any other visibility leads to Hidden.
    ''' </summary>
    Private Sub sayfalar_Click(sender As Object, e As RoutedEventArgs) Handles sayfalar.Click
        If aracpaneli.Visibility = Windows.Visibility.Hidden Then
            acilirpanellerigizle()
            aracpaneli.Visibility = Windows.Visibility.Visible
        Else
            aracpaneli.Visibility = Windows.Visibility.Hidden
        End If
    End Sub



    ''' <summary>
    ''' Unlike the *yap_Click handlers, this one and the next two navigate katman to the current
    ''' page's entry before changing its background. This keeps the shown page and the styled page
    ''' the same. At page 0 they act on kagitlar(20).
    ''' </summary>
    Private Sub ShowBlankPage(sender As Object, e As RoutedEventArgs)
        If _pageNumber = 0 Then

            katman.Navigate(kagitlar(20))
            kagitlar(20).ShowBlankBackground()

        Else
            ' For numbered pages the index is _pageNumber - 1, the same mapping the page buttons
            ' use.
            katman.Navigate(kagitlar(_pageNumber - 1))
            kagitlar(_pageNumber - 1).ShowBlankBackground()
        End If
    End Sub
    ''' <summary>
    ''' Same navigate-then-style order as ShowBlankPage, calling cizgili on the current page's
    ''' kagitlar entry.
    ''' </summary>
    Private Sub cizgili(sender As Object, e As RoutedEventArgs)
        If _pageNumber = 0 Then

            katman.Navigate(kagitlar(20))
            kagitlar(20).cizgili()

        Else
            katman.Navigate(kagitlar(_pageNumber - 1))
            kagitlar(_pageNumber - 1).cizgili()
        End If
    End Sub
    ''' <summary>
    ''' Same navigate-then-style order as ShowBlankPage, calling kareli on the current page's
    ''' kagitlar entry.
    ''' </summary>
    Private Sub kareli(sender As Object, e As RoutedEventArgs)
        If _pageNumber = 0 Then

            katman.Navigate(kagitlar(20))
            kagitlar(20).kareli()

        Else
            katman.Navigate(kagitlar(_pageNumber - 1))
            kagitlar(_pageNumber - 1).kareli()
        End If
    End Sub

    ''' <summary>
    ''' Menu handler that styles the current page's kagitlar entry in place, without navigating
    ''' katman, and then closes the pop-up panels. At page 0 it targets kagitlar(20).
    ''' </summary>
    Private Sub kareliyap_Click(sender As Object, e As RoutedEventArgs) Handles kareliyap.Click
        If _pageNumber = 0 Then

            kagitlar(20).kareli()

            acilirpanellerigizle()
        Else

            kagitlar(_pageNumber - 1).kareli()

            acilirpanellerigizle()
        End If
    End Sub
    ''' <summary>
    ''' Same pattern as kareliyap_Click, calling cizgili instead.
    ''' </summary>
    Private Sub cizgiliyap_Click(sender As Object, e As RoutedEventArgs) Handles cizgiliyap.Click
        If _pageNumber = 0 Then

            kagitlar(20).cizgili()

            acilirpanellerigizle()
        Else

            kagitlar(_pageNumber - 1).cizgili()

            acilirpanellerigizle()
        End If
    End Sub

    ''' <summary>
    ''' Same pattern as kareliyap_Click, calling ShowBlankBackground instead.
    ''' </summary>
    Private Sub bosyap_Click(sender As Object, e As RoutedEventArgs) Handles bosyap.Click
        If _pageNumber = 0 Then

            kagitlar(20).ShowBlankBackground()

            acilirpanellerigizle()
        Else

            kagitlar(_pageNumber - 1).ShowBlankBackground()

            acilirpanellerigizle()
        End If
    End Sub

    Private Sub siyahyap_Click(sender As Object, e As RoutedEventArgs) Handles siyahyap.Click

        ' Page 0 returns at once. kagitlar(20) never gets a dark background here, and because
        ' acilirpanellerigizle is skipped too, open panels stay visible.
        If _pageNumber = 0 Then Exit Sub
        kagitlar(_pageNumber - 1).SetDarkBackground()

        acilirpanellerigizle()

    End Sub

    Private Sub beyazyap_Click(sender As Object, e As RoutedEventArgs) Handles beyazyap.Click
        ' Like siyahyap_Click, page 0 is left unchanged and the panels stay open.
        If _pageNumber = 0 Then Exit Sub
        kagitlar(_pageNumber - 1).SetWhiteBackground()

        acilirpanellerigizle()

    End Sub

    ''' <summary>
    ''' Opens or closes the geometri panel in the same way as sayfalar_Click: hide the others first,
    ''' then show only this one.
    ''' </summary>
    Private Sub geometripanel_Click(sender As Object, e As RoutedEventArgs) Handles geometripanel.Click
        If geometri.Visibility = Windows.Visibility.Hidden Then
            acilirpanellerigizle()
            geometri.Visibility = Windows.Visibility.Visible
        Else
            geometri.Visibility = Windows.Visibility.Hidden
        End If
    End Sub


    ''' <summary>
    ''' Builds a straight line from baslangic to bitis using raw X1/Y1/X2/Y2 coordinates, so it
    ''' needs no InkCanvas positioning. Like every shape builder here, it draws one unit thicker
    ''' than _strokeWidth in color1. It is added both to dogrulistesi and to saydam's children. Page
    ''' switches clear saydam.Children, but nothing in this file clears dogrulistesi.
    ''' </summary>
    Private Sub cizgiciz(baslangic As Point, bitis As Point)
        Dim cizgi As New Shapes.Line
        Dim cizgirengi As New SolidColorBrush(color1)
        cizgi.Stroke = cizgirengi
        cizgi.X1 = baslangic.X
        cizgi.X2 = bitis.X
        cizgi.Y1 = baslangic.Y
        cizgi.Y2 = bitis.Y
        cizgi.HorizontalAlignment = HorizontalAlignment.Left
        cizgi.VerticalAlignment = VerticalAlignment.Center
        cizgi.StrokeThickness = _strokeWidth + 1
        dogrulistesi.Add(cizgi)
        saydam.Children.Add(cizgi)
    End Sub

    ''' <summary>
    ''' Turns two drag corners into a rectangle placed at the smaller X and the smaller Y, with
    ''' absolute differences as its size. For example, from (100,50) to (40,80) the first Else
    ''' branch gives left 40, top 50, width 60 and height 30.
    ''' </summary>
    Private Sub dikdortgenciz(baslangic As Point, bitis As Point)
        Dim dortgen As New Shapes.Rectangle
        Dim cizgirengi As New SolidColorBrush(color1)
        ' ARGB with an alpha byte of 01: a non-null fill that is almost invisible, so the page
        ' still shows through the shape's inside.
        Dim zeminrengi As New SolidColorBrush(ColorConverter.ConvertFromString("#01000000"))

        dortgen.Stroke = cizgirengi
        dortgen.StrokeThickness = _strokeWidth + 1
        dortgen.Fill = zeminrengi

        ' The four branches only pick which point gives the left edge and which gives the top
        ' edge. The size is computed the same way in each branch.
        If bitis.X < baslangic.X Then
            If bitis.Y < baslangic.Y Then

                InkCanvas.SetLeft(dortgen, bitis.X)
                InkCanvas.SetTop(dortgen, bitis.Y)
                ' When both points are equal, width and height are 0 and the shape is still added.
                dortgen.Height = Math.Abs(bitis.Y - baslangic.Y)
                dortgen.Width = Math.Abs(bitis.X - baslangic.X)
            Else


                InkCanvas.SetLeft(dortgen, bitis.X)
                InkCanvas.SetTop(dortgen, baslangic.Y)

                dortgen.Height = Math.Abs(bitis.Y - baslangic.Y)
                dortgen.Width = Math.Abs(bitis.X - baslangic.X)

            End If
        Else
            If bitis.Y < baslangic.Y Then

                InkCanvas.SetLeft(dortgen, baslangic.X)
                InkCanvas.SetTop(dortgen, bitis.Y)

                dortgen.Height = Math.Abs(bitis.Y - baslangic.Y)
                dortgen.Width = Math.Abs(bitis.X - baslangic.X)
            Else


                InkCanvas.SetLeft(dortgen, baslangic.X)
                InkCanvas.SetTop(dortgen, baslangic.Y)

                dortgen.Height = Math.Abs(bitis.Y - baslangic.Y)
                dortgen.Width = Math.Abs(bitis.X - baslangic.X)


            End If
        End If
        dogrulistesi.Add(dortgen)
        saydam.Children.Add(dortgen)

    End Sub

    ''' <summary>
    ''' Uses the same corner normalisation and near-invisible fill as dikdortgenciz, so the ellipse
    ''' fills exactly the rectangle the same drag would draw. For example, (100,50) to (40,80) gives
    ''' an ellipse 60 wide and 30 high at (40,50).
    ''' </summary>
    Private Sub elipsciz(baslangic As Point, bitis As Point)
        Dim elips As New Shapes.Ellipse
        Dim cizgirengi As New SolidColorBrush(color1)
        Dim zeminrengi As New SolidColorBrush(ColorConverter.ConvertFromString("#01000000"))

        elips.Stroke = cizgirengi
        elips.StrokeThickness = _strokeWidth + 1
        elips.Fill = zeminrengi

        If bitis.X < baslangic.X Then
            If bitis.Y < baslangic.Y Then

                InkCanvas.SetLeft(elips, bitis.X)
                InkCanvas.SetTop(elips, bitis.Y)
                elips.Height = Math.Abs(bitis.Y - baslangic.Y)
                elips.Width = Math.Abs(bitis.X - baslangic.X)
            Else


                InkCanvas.SetLeft(elips, bitis.X)
                InkCanvas.SetTop(elips, baslangic.Y)

                elips.Height = Math.Abs(bitis.Y - baslangic.Y)
                elips.Width = Math.Abs(bitis.X - baslangic.X)

            End If
        Else
            If bitis.Y < baslangic.Y Then

                InkCanvas.SetLeft(elips, baslangic.X)
                InkCanvas.SetTop(elips, bitis.Y)

                elips.Height = Math.Abs(bitis.Y - baslangic.Y)
                elips.Width = Math.Abs(bitis.X - baslangic.X)
            Else


                InkCanvas.SetLeft(elips, baslangic.X)
                InkCanvas.SetTop(elips, baslangic.Y)

                elips.Height = Math.Abs(bitis.Y - baslangic.Y)
                elips.Width = Math.Abs(bitis.X - baslangic.X)


            End If
        End If
        dogrulistesi.Add(elips)
        saydam.Children.Add(elips)
    End Sub

    ''' <summary>
    ''' Draws a circle whose diameter is only the vertical distance |bitis.Y - baslangic.Y|. The
    ''' horizontal distance only sets which side of baslangic.X the circle grows toward.
    ''' </summary>
    Private Sub cemberciz(baslangic As Point, bitis As Point)
        Dim cember As New Shapes.Ellipse
        Dim cizgirengi As New SolidColorBrush(color1)
        Dim zeminrengi As New SolidColorBrush(ColorConverter.ConvertFromString("#01000000"))

        cember.Stroke = cizgirengi
        cember.StrokeThickness = _strokeWidth + 1
        cember.Fill = zeminrengi

        If bitis.X < baslangic.X Then
            If bitis.Y < baslangic.Y Then

                ' When dragging leftward, the circle's right edge sits on baslangic.X. For
                ' example, (100,100) to (60,130) gives a diameter of 30, left 70 and top 100.
                InkCanvas.SetLeft(cember, baslangic.X - Math.Abs(bitis.Y - baslangic.Y))
                InkCanvas.SetTop(cember, bitis.Y)
                cember.Height = Math.Abs(bitis.Y - baslangic.Y)
                cember.Width = Math.Abs(bitis.Y - baslangic.Y)
            Else


                InkCanvas.SetLeft(cember, baslangic.X - Math.Abs(bitis.Y - baslangic.Y))
                InkCanvas.SetTop(cember, baslangic.Y)

                cember.Height = Math.Abs(bitis.Y - baslangic.Y)
                cember.Width = Math.Abs(bitis.Y - baslangic.Y)

            End If
        Else
            If bitis.Y < baslangic.Y Then

                ' When dragging rightward, the left edge stays at baslangic.X. For example,
                ' (100,100) to (200,70) gives a diameter of 30, left 100 and top 70.
                InkCanvas.SetLeft(cember, baslangic.X)
                InkCanvas.SetTop(cember, bitis.Y)

                cember.Height = Math.Abs(bitis.Y - baslangic.Y)
                cember.Width = Math.Abs(bitis.Y - baslangic.Y)
            Else


                InkCanvas.SetLeft(cember, baslangic.X)
                InkCanvas.SetTop(cember, baslangic.Y)

                cember.Height = Math.Abs(bitis.Y - baslangic.Y)
                cember.Width = Math.Abs(bitis.Y - baslangic.Y)


            End If
        End If
        dogrulistesi.Add(cember)
        saydam.Children.Add(cember)
    End Sub

    ''' <summary>
    ''' Selects the straight-line tool. dogrusorgu is the only shape flag set to True, and the
    ''' eraser, selection and other mode flags are turned off, so only one drawing mode stays
    ''' active.
    ''' </summary>
    Private Sub line_MouseUp(sender As Object, e As Input.MouseButtonEventArgs) Handles line.MouseUp
        dogrusorgu = True
        dikdortgensorgu = False
        ovalsorgu = False
        cembersorgu = False

        cizgisilaktif = False
        cizgisorgu = False
        silgiaktif = False
        secaktif = False
        alintiaktif = False
        noneaktif = False
        ' With EditingMode None, the InkCanvas stops collecting ink, which leaves mouse drags free
        ' to define the line's two end points instead of a stroke.
        saydam.EditingMode = InkCanvasEditingMode.None
        saydam.Cursor = Cursors.Cross
        ' Runs after all the flags and the cursor are set, so whatever aktif does sees the line
        ' tool as the current mode.
        aktif()
        acilirpanellerigizle()
    End Sub


End Class
