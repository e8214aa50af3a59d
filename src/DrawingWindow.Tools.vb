' Drives the toolbar of a drawing window that lays the InkCanvas saydam over a paged view in
' katman. The tool handlers reset a shared set of Boolean mode flags, raise the one that belongs
' to the chosen tool, and set saydam's EditingMode and cursor to match. Color and width buttons
' store color1 or _strokeWidth and then go through ApplyPenColor. temizle2 records each clear as a
' "temizle" entry in yapilanislemler plus snapshots in silgilistesi and listelistesi, and undo2
' pops the newest entry and restores its snapshot. The quote and shrink flows (alinti_Click,
' kucuk_MouseUp) clear the canvas through temizle2, and a later undo2 brings that content back.
Imports System.Windows.Markup
Imports System.Windows.Documents
Imports System.Windows.Media
Imports System.Windows.Input
Imports System.Windows.Controls
Imports System.Windows
Imports System.Windows.Ink
Imports System.Windows.Media.Animation
Imports System.Windows.Shapes
Imports System.Windows.Media.Imaging
Imports System.Drawing.Printing
Imports MediaColor = System.Windows.Media.Color
Partial Public Class DrawingWindow
    Inherits Window
    ''' <summary>
    ''' dogrusorgu marks every shape tool. A straight line is the
    ''' case where the rectangle, oval and circle flags are all False.
    ''' </summary>
    Private Sub cizgi2_MouseUp(sender As Object, e As MouseButtonEventArgs) Handles cizgi2.MouseUp
        ' Every tool flag is written on each selection, so no flag left over from the previous
        ' tool survives. For a plain line, only dogrusorgu is True.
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
        ' Ink collection is switched off while a shape tool is active, and the Cross cursor marks
        ' the mode. aktif then gives the canvas its near-transparent background.
        saydam.EditingMode = InkCanvasEditingMode.None
        saydam.Cursor = Cursors.Cross
        aktif()
        acilirpanellerigizle()
    End Sub
    ''' <summary>
    ''' rectangle1 and rectangle2 set identical state, as do the oval1/oval2 and cember1/cember2
    ''' pairs, so two controls share one tool.
    ''' </summary>
    Private Sub rectangle1_MouseUp(ByVal sender As Object, ByVal e As MouseButtonEventArgs) Handles rectangle1.MouseUp
        dogrusorgu = True
        dikdortgensorgu = True
        ovalsorgu = False
        cembersorgu = False
        cizgisilaktif = False
        cizgisorgu = False
        silgiaktif = False
        secaktif = False
        alintiaktif = False
        noneaktif = False
        saydam.EditingMode = InkCanvasEditingMode.None
        saydam.Cursor = Cursors.Cross
        aktif()
        acilirpanellerigizle()
    End Sub
    Private Sub rectangle2_MouseUp(ByVal sender As Object, ByVal e As MouseButtonEventArgs) Handles rectangle2.MouseUp
        dogrusorgu = True
        dikdortgensorgu = True
        ovalsorgu = False
        cembersorgu = False
        cizgisilaktif = False
        cizgisorgu = False
        silgiaktif = False
        secaktif = False
        alintiaktif = False
        noneaktif = False
        saydam.EditingMode = InkCanvasEditingMode.None
        saydam.Cursor = Cursors.Cross
        aktif()
        acilirpanellerigizle()
    End Sub
    Private Sub oval1_MouseUp(ByVal sender As Object, ByVal e As MouseButtonEventArgs) Handles oval1.MouseUp
        dogrusorgu = True
        dikdortgensorgu = False
        ovalsorgu = True
        cembersorgu = False
        cizgisilaktif = False
        cizgisorgu = False
        silgiaktif = False
        secaktif = False
        alintiaktif = False
        noneaktif = False
        saydam.EditingMode = InkCanvasEditingMode.None
        saydam.Cursor = Cursors.Cross
        aktif()
        acilirpanellerigizle()
    End Sub
    Private Sub oval2_MouseUp(ByVal sender As Object, ByVal e As MouseButtonEventArgs) Handles oval2.MouseUp
        dogrusorgu = True
        dikdortgensorgu = False
        ovalsorgu = True
        cembersorgu = False
        cizgisilaktif = False
        cizgisorgu = False
        silgiaktif = False
        secaktif = False
        alintiaktif = False
        noneaktif = False
        saydam.EditingMode = InkCanvasEditingMode.None
        saydam.Cursor = Cursors.Cross
        aktif()
        acilirpanellerigizle()
    End Sub
    Private Sub cember1_MouseUp(ByVal sender As Object, ByVal e As MouseButtonEventArgs) Handles cember1.MouseUp
        dogrusorgu = True
        dikdortgensorgu = False
        ovalsorgu = False
        cembersorgu = True
        cizgisilaktif = False
        cizgisorgu = False
        silgiaktif = False
        secaktif = False
        alintiaktif = False
        noneaktif = False
        saydam.EditingMode = InkCanvasEditingMode.None
        saydam.Cursor = Cursors.Cross
        aktif()
        acilirpanellerigizle()
    End Sub
    Private Sub cember2_MouseUp(ByVal sender As Object, ByVal e As MouseButtonEventArgs) Handles cember2.MouseUp
        dogrusorgu = True
        dikdortgensorgu = False
        ovalsorgu = False
        cembersorgu = True
        cizgisilaktif = False
        cizgisorgu = False
        silgiaktif = False
        secaktif = False
        alintiaktif = False
        noneaktif = False
        saydam.EditingMode = InkCanvasEditingMode.None
        saydam.Cursor = Cursors.Cross
        aktif()
        acilirpanellerigizle()
    End Sub
    Private Sub Undo(ByVal sender As Object, ByVal e As RoutedEventArgs)
        acilirpanellerigizle()
        undo2()
    End Sub
    Private Sub undo2()
        ' The newest recorded action is the last item. On an empty list the index is -1 and
        ' nothing is undone.
        Dim yapilanindex = yapilanislemler.Items.Count - 1
        If yapilanindex > -1 Then
            ' A "dogru" entry is undone by taking the last element of dogrulistesi off
            ' saydam.Children and dropping it from the list. Any exception is swallowed.
            If yapilanislemler.Items.Item(yapilanindex) = "dogru" Then
                Dim dogrpol = dogrulistesi.Count - 1
                If dogrpol > -1 Then
                    Try
                        saydam.Children.Remove(dogrulistesi(dogrpol))
                        dogrulistesi.Remove(dogrulistesi(dogrpol))
                    Catch ex As Exception
                    End Try
                End If
            ElseIf yapilanislemler.Items.Item(yapilanindex) = "cizgi" Or yapilanislemler.Items.Item(yapilanindex) = "silgi" Or yapilanislemler.Items.Item(yapilanindex) = "cizgisil" Or yapilanislemler.Items.Item(yapilanindex) = "sec" Then
                Dim sil = silgilistesi.Count - 1
                If sil > -1 Then
                    ' The whole current ink is replaced by the saved collection rather than merged
                    ' with it. This rolls back every stroke change made since that snapshot was
                    ' taken.
                    saydam.Strokes.Clear()
                    saydam.Strokes.Add(silgilistesi(sil))
                    silgilistesi.Remove(silgilistesi(sil))
                End If
            ElseIf yapilanislemler.Items.Item(yapilanindex) = "temizle" Then
                ' A "temizle" entry restores two snapshots pushed together by temizle2: the saved
                ' child list from listelistesi and the saved strokes from silgilistesi. For
                ' example, with yapilanislemler = {"cizgi","temizle"}, index 1 is read, both lists
                ' lose their last element, and "temizle" is removed.
                Dim listy = listelistesi.Count - 1
                If listy > -1 Then
                    Try
                        For i As Integer = 0 To listelistesi(listy).Count - 1
                            ' The saved list does not include katman, because temizle2 removes it
                            ' before capturing. The restored shapes are added after the katman
                            ' that is already present.
                            saydam.Children.Add(listelistesi(listy).Item(i))
                        Next
                        listelistesi.Remove(listelistesi(listy))
                    Catch ex As Exception
                    End Try
                End If
                Dim sil = silgilistesi.Count - 1
                If sil > -1 Then
                    saydam.Strokes.Clear()
                    saydam.Strokes.Add(silgilistesi(sil))
                    silgilistesi.Remove(silgilistesi(sil))
                End If
            End If
            ' The entry is removed even if its snapshot list was empty, so undo always consumes
            ' exactly one recorded action.
            Try
                yapilanislemler.Items.RemoveAt(yapilanindex)
            Catch ex As Exception
            End Try
        End If
    End Sub
    ''' <summary>
    ''' Applies color1 to new ink and puts the toggle button back into its "on" look and state.
    ''' </summary>
    Sub ApplyPenColor()
        ' If a shape tool is active (dogrusorgu True), the tool is kept and only the color
        ' changes. Otherwise the canvas switches to the freehand ink mode.
        If dogrusorgu = False Then
            cizgisorgu = True
            silgiaktif = False
            cizgisilaktif = False
            dogrusorgu = False
            secaktif = False
            noneaktif = False
            alintiaktif = False
            saydam.Cursor = Cursors.Arrow
            saydam.EditingMode = InkCanvasEditingMode.Ink
        End If
        ' The color goes into DefaultDrawingAttributes, so it affects strokes drawn from now on
        ' and leaves existing strokes unchanged.
        saydam.DefaultDrawingAttributes.Color = color1
        ucsec()
        ' Setting pasifdugmesikapali True and its light background is the same state that
        ' pasifdugmesi_Click's else branch produces.
        pasifdugmesikapali = True
        pasifdugmesi.Background = New System.Windows.Media.SolidColorBrush(System.Windows.Media.ColorConverter.ConvertFromString("#FFF4F5FD"))
        aktif()
    End Sub
    ''' <summary>
    ''' Shows a full-open WinForms color dialog and copies the A, R, G and B bytes of its
    ''' System.Drawing.Color into a WPF Color.
    ''' </summary>
    Private Function colorPicker() As MediaColor
        Dim cd As New System.Windows.Forms.ColorDialog
        cd.AllowFullOpen = True
        cd.ShowDialog()
        Dim presentColor As New MediaColor
        presentColor.A = cd.Color.A
        presentColor.B = cd.Color.B
        presentColor.G = cd.Color.G
        presentColor.R = cd.Color.R
        Return presentColor
    End Function
    Private Sub digerleri_Click(ByVal sender As Object, ByVal e As RoutedEventArgs) Handles digerleri.Click
        acilirpanellerigizle()
        Dim cd As New System.Windows.Forms.ColorDialog
        ' The color is only taken when the dialog returns OK. Cancelling leaves color1 and the
        ' saved list unchanged.
        Dim ops As System.Windows.Forms.DialogResult = cd.ShowDialog()
        If ops = Windows.Forms.DialogResult.OK Then
            Dim presentColor As New MediaColor
            presentColor.A = cd.Color.A
            presentColor.B = cd.Color.B
            presentColor.G = cd.Color.G
            presentColor.R = cd.Color.R
            color1 = presentColor
            ' Color.ToString yields the "#AARRGGBB" form, which ColorConverter can parse back.
            ' Inserting at index 0 shifts each earlier entry up by one. The previous newest color
            ' moves from index 0 (read by kirmizi) to index 1 (read by pembe).
            renkkodlari.Items.Insert(0, (color1.ToString))
            renkleridosyayayaz()
            renkleriyerlestir()
            ' The list is written and re-laid out before the pen is updated, so ApplyPenColor
            ' works with the color just chosen.
            ApplyPenColor()
        End If
    End Sub
    Private Sub mavi_Click(ByVal sender As Object, ByVal e As RoutedEventArgs) Handles mavi.Click
        color1 = Media.Colors.Blue
        ApplyPenColor()
    End Sub
    Private Sub yeşil_Click(ByVal sender As Object, ByVal e As RoutedEventArgs) Handles yeşil.Click
        color1 = Media.Colors.Green
        ApplyPenColor()
    End Sub
    Private Sub sari_Click(ByVal sender As Object, ByVal e As RoutedEventArgs) Handles sari.Click
        color1 = Media.Colors.Yellow
        ApplyPenColor()
    End Sub
    Private Sub siyah_Click(ByVal sender As Object, ByVal e As RoutedEventArgs) Handles siyah.Click
        color1 = Media.Colors.Black
        ApplyPenColor()
    End Sub
    Private Sub kirmizi_Click(ByVal sender As Object, ByVal e As RoutedEventArgs) Handles kirmizi.Click
        ' The palette buttons read fixed slots 0 to 4 of renkkodlari, so the list needs at least
        ' five entries. ConvertFromString returns an Object that is converted to a Color on
        ' assignment.
        color1 = ColorConverter.ConvertFromString(renkkodlari.Items(0).ToString)
        ApplyPenColor()
    End Sub
    Private Sub beyaz_Click(ByVal sender As Object, ByVal e As RoutedEventArgs) Handles beyaz.Click
        color1 = ColorConverter.ConvertFromString(renkkodlari.Items(4).ToString)
        ApplyPenColor()
    End Sub
    Private Sub turuncu_Click(ByVal sender As Object, ByVal e As RoutedEventArgs) Handles turuncu.Click
        color1 = ColorConverter.ConvertFromString(renkkodlari.Items(2).ToString)
        ApplyPenColor()
    End Sub
    Private Sub acikyeşil_Click(ByVal sender As Object, ByVal e As RoutedEventArgs) Handles acikyeşil.Click
        color1 = ColorConverter.ConvertFromString(renkkodlari.Items(3).ToString)
        ApplyPenColor()
    End Sub
    Private Sub pembe_Click(ByVal sender As Object, ByVal e As RoutedEventArgs) Handles pembe.Click
        color1 = ColorConverter.ConvertFromString(renkkodlari.Items(1).ToString)
        ApplyPenColor()
    End Sub
    Private Sub bordo_Click(ByVal sender As Object, ByVal e As RoutedEventArgs) Handles bordo.Click
        color1 = Media.Colors.Maroon
        ApplyPenColor()
    End Sub
    ''' <summary>
    ''' Sets the size of the silgi element and the canvas eraser shape to the same value, so the
    ''' visible marker matches the erased area. silgisapma holds half the size: 70 gives 35.
    ''' </summary>
    Private Sub silgiboy(ByVal boy As Integer)
        silgi.Width = boy
        silgi.Height = boy
        silgisapma = boy / 2
        saydam.EraserShape = New EllipseStylusShape(boy, boy)
    End Sub
    ''' <summary>
    ''' Each size has two controls with identical handlers. silgidegeri keeps the chosen size so
    ''' temizlemek can apply it again later.
    ''' </summary>
    Private Sub sekiz_MouseUp(ByVal sender As Object, ByVal e As MouseButtonEventArgs) Handles sekiz.MouseUp
        silgidegeri = 300
        silgiboy(300)
        acilirpanellerigizle()
    End Sub
    Private Sub sekizr_MouseUp(ByVal sender As Object, ByVal e As MouseButtonEventArgs) Handles sekizr.MouseUp
        silgidegeri = 300
        silgiboy(300)
        acilirpanellerigizle()
    End Sub
    Private Sub dört_MouseUp(ByVal sender As Object, ByVal e As MouseButtonEventArgs) Handles dört.MouseUp
        silgidegeri = 150
        silgiboy(150)
        acilirpanellerigizle()
    End Sub
    Private Sub dörtr_MouseUp(ByVal sender As Object, ByVal e As MouseButtonEventArgs) Handles dörtr.MouseUp
        silgidegeri = 150
        silgiboy(150)
        acilirpanellerigizle()
    End Sub
    Private Sub iki_MouseUp(ByVal sender As Object, ByVal e As MouseButtonEventArgs) Handles iki.MouseUp
        silgidegeri = 70
        silgiboy(70)
        acilirpanellerigizle()
    End Sub
    Private Sub ikir_MouseUp(ByVal sender As Object, ByVal e As MouseButtonEventArgs) Handles ikir.MouseUp
        silgidegeri = 70
        silgiboy(70)
        acilirpanellerigizle()
    End Sub
    Private Sub bir_MouseUp(ByVal sender As Object, ByVal e As MouseButtonEventArgs) Handles bir.MouseUp
        silgidegeri = 30
        silgiboy(30)
        acilirpanellerigizle()
    End Sub
    Private Sub birr_MouseUp(ByVal sender As Object, ByVal e As MouseButtonEventArgs) Handles birr.MouseUp
        silgidegeri = 30
        silgiboy(30)
        acilirpanellerigizle()
    End Sub
    Private Sub sifir_MouseUp(ByVal sender As Object, ByVal e As MouseButtonEventArgs) Handles sifir.MouseUp
        silgidegeri = 15
        silgiboy(15)
        acilirpanellerigizle()
    End Sub
    Private Sub sifirr_MouseUp(ByVal sender As Object, ByVal e As MouseButtonEventArgs) Handles sifirr.MouseUp
        silgidegeri = 15
        silgiboy(15)
        acilirpanellerigizle()
    End Sub
    ''' <summary>
    ''' The width is stored and the pen state is applied again through ApplyPenColor. The width
    ''' buttons also use paired controls: 40, 10, 6, 3 and 2.
    ''' </summary>
    Private Sub sekiz1_MouseUp(ByVal sender As Object, ByVal e As MouseButtonEventArgs) Handles sekiz1.MouseUp
        _strokeWidth = 40
        ApplyPenColor()
        acilirpanellerigizle()
    End Sub
    Private Sub sekizr1_MouseUp(ByVal sender As Object, ByVal e As MouseButtonEventArgs) Handles sekizr1.MouseUp
        _strokeWidth = 40
        ApplyPenColor()
        acilirpanellerigizle()
    End Sub
    Private Sub dört1_MouseUp(ByVal sender As Object, ByVal e As MouseButtonEventArgs) Handles dört1.MouseUp
        _strokeWidth = 10
        ApplyPenColor()
        acilirpanellerigizle()
    End Sub
    Private Sub dörtr1_MouseUp(ByVal sender As Object, ByVal e As MouseButtonEventArgs) Handles dörtr1.MouseUp
        _strokeWidth = 10
        ApplyPenColor()
        acilirpanellerigizle()
    End Sub
    Private Sub iki1_MouseUp(ByVal sender As Object, ByVal e As MouseButtonEventArgs) Handles iki1.MouseUp
        _strokeWidth = 6
        ApplyPenColor()
        acilirpanellerigizle()
    End Sub
    Private Sub ikir1_MouseUp(ByVal sender As Object, ByVal e As MouseButtonEventArgs) Handles ikir1.MouseUp
        _strokeWidth = 6
        ApplyPenColor()
        acilirpanellerigizle()
    End Sub
    Private Sub bir1_MouseUp(ByVal sender As Object, ByVal e As MouseButtonEventArgs) Handles bir1.MouseUp
        _strokeWidth = 3
        ApplyPenColor()
        acilirpanellerigizle()
    End Sub
    Private Sub birr1_MouseUp(ByVal sender As Object, ByVal e As MouseButtonEventArgs) Handles birr1.MouseUp
        _strokeWidth = 3
        ApplyPenColor()
        acilirpanellerigizle()
    End Sub
    Private Sub sifir1_MouseUp(ByVal sender As Object, ByVal e As MouseButtonEventArgs) Handles sifir1.MouseUp
        _strokeWidth = 2
        ApplyPenColor()
        acilirpanellerigizle()
    End Sub
    Private Sub sifirr1_MouseUp(ByVal sender As Object, ByVal e As MouseButtonEventArgs) Handles sifirr1.MouseUp
        _strokeWidth = 2
        ApplyPenColor()
        acilirpanellerigizle()
    End Sub
    Private Sub ekrandantikla_Click(ByVal sender As Object, ByVal e As RoutedEventArgs) Handles ekrandantikla.Click
        SwitchToNoneTool()
    End Sub
    ''' <summary>
    ''' Turns off every tool and raises noneaktif alone. The background is set fully transparent
    ''' (alpha 0) instead of aktif's alpha 1, and the canvas stops taking ink.
    ''' </summary>
    Private Sub SwitchToNoneTool()
        cizgisorgu = False
        silgiaktif = False
        cizgisilaktif = False
        dogrusorgu = False
        secaktif = False
        alintiaktif = False
        noneaktif = True
        saydam.Background = New System.Windows.Media.SolidColorBrush(System.Windows.Media.ColorConverter.ConvertFromString("#00000000"))
        saydam.Cursor = Cursors.ScrollAll
        saydam.EditingMode = InkCanvasEditingMode.None
        acilirpanellerigizle()
    End Sub
    Private Sub sil_Click(ByVal sender As Object, ByVal e As RoutedEventArgs) Handles sil.Click
        acilirpanellerigizle()
        silmek()
    End Sub
    ''' <summary>
    ''' Sets up whole-stroke erasing: one touch removes an entire stroke, and the 1×1 eraser shape
    ''' keeps the contact area to a single point.
    ''' </summary>
    Private Sub silmek()
        cizgisorgu = False
        silgiaktif = False
        cizgisilaktif = True
        dogrusorgu = False
        secaktif = False
        alintiaktif = False
        noneaktif = False
        saydam.Cursor = Cursors.Arrow
        saydam.EditingMode = InkCanvasEditingMode.EraseByStroke
        saydam.EraserShape = New EllipseStylusShape(1, 1)
        aktif()
        ' Copies the stroke references into a new collection. Later additions or removals on
        ' saydam.Strokes then leave tampongoruntu unchanged.
        Dim tampon As New System.Windows.Ink.StrokeCollection
        Dim uz As Integer = saydam.Strokes.Count - 1
        Dim sayac As Integer
        For sayac = 0 To uz Step 1
            tampon.Add(saydam.Strokes.Item(sayac))
        Next
        tampongoruntu = tampon
    End Sub
    Private Sub sec_Click(ByVal sender As Object, ByVal e As RoutedEventArgs) Handles SelectButton.Click
        acilirpanellerigizle()
        secmek()
    End Sub
    ''' <summary>
    ''' Sets up the selection tool. The stroke list is copied into tampongoruntu before Select mode
    ''' begins, in the same way as in silmek and temizlemek.
    ''' </summary>
    Private Sub secmek()
        cizgisorgu = False
        silgiaktif = False
        cizgisilaktif = False
        dogrusorgu = False
        secaktif = True
        alintiaktif = False
        noneaktif = False
        Dim tampon As New System.Windows.Ink.StrokeCollection
        Dim uz As Integer = saydam.Strokes.Count - 1
        Dim sayac As Integer
        For sayac = 0 To uz Step 1
            tampon.Add(saydam.Strokes.Item(sayac))
        Next
        tampongoruntu = tampon
        saydam.EditingMode = InkCanvasEditingMode.Select
        saydam.Cursor = Cursors.Arrow
        aktif()
    End Sub
    ''' <summary>
    ''' Opening SizePanel hides the other pop-up panels first, while a second click only hides it.
    ''' The point-erase mode is entered in both cases.
    ''' </summary>
    Private Sub temizle_Click(ByVal sender As Object, ByVal e As RoutedEventArgs) Handles temizle.Click
        If SizePanel.Visibility = Windows.Visibility.Hidden Then
            acilirpanellerigizle()
            SizePanel.Visibility = Windows.Visibility.Visible
        Else
            SizePanel.Visibility = Windows.Visibility.Hidden
        End If
        temizlemek()
    End Sub
    ''' <summary>
    ''' Sets up point erasing. Only the parts of strokes under the eraser are removed, and the same
    ''' mode applies when the stylus is inverted.
    ''' </summary>
    Private Sub temizlemek()
        cizgisorgu = False
        silgiaktif = True
        cizgisilaktif = False
        dogrusorgu = False
        secaktif = False
        alintiaktif = False
        noneaktif = False
        Dim tampon As New System.Windows.Ink.StrokeCollection
        Dim uz As Integer = saydam.Strokes.Count - 1
        Dim sayac As Integer
        For sayac = 0 To uz Step 1
            tampon.Add(saydam.Strokes.Item(sayac))
        Next
        tampongoruntu = tampon
        saydam.Cursor = Cursors.Arrow
        saydam.EditingMode = InkCanvasEditingMode.EraseByPoint
        saydam.EditingModeInverted = InkCanvasEditingMode.EraseByPoint
        saydam.EraserShape = New EllipseStylusShape(70, 70)
        ' This call comes after the fixed 70×70 shape, so the size last stored in silgidegeri
        ' replaces it.
        silgiboy(silgidegeri)
        ' Each call attaches saydamup to the canvas MouseUp event. It then hides silgi on release
        ' while point erasing is active.
        AddHandler saydam.MouseUp, AddressOf Me.saydamup
        aktif()
    End Sub
    Private Sub saydamup(ByVal sender As Object, ByVal e As MouseEventArgs)
        If silgiaktif Then
            silgi.Visibility = Windows.Visibility.Hidden
        Else
        End If
    End Sub
    ''' <summary>
    ''' Paints saydam with black at alpha 1 of 255. It looks transparent but is not the fully
    ''' transparent brush set elsewhere.
    ''' </summary>
    Private Sub aktif()
        saydam.Background = New System.Windows.Media.SolidColorBrush(System.Windows.Media.ColorConverter.ConvertFromString("#01000000"))
    End Sub
    Private Sub sayfalarigizle()
        katman.Navigate("")
    End Sub
    ''' <summary>
    ''' Toggles between drawing mode and pass-through mode. In pass-through, the canvas is fully
    ''' transparent with editing off, katman is navigated away and the bar cubugugoster is hidden.
    ''' The else branch restores the page and the pen.
    ''' </summary>
    Private Sub pasifdugmesi_Click(ByVal sender As Object, ByVal e As RoutedEventArgs) Handles pasifdugmesi.Click
        acilirpanellerigizle()
        If pasifdugmesikapali Then
            pasifdugmesikapali = False
            pasifdugmesi.Background = New System.Windows.Media.SolidColorBrush(System.Windows.Media.ColorConverter.ConvertFromString("#FFACEA9A"))
            saydam.Background = New System.Windows.Media.SolidColorBrush(System.Windows.Media.ColorConverter.ConvertFromString("#00000000"))
            saydam.EditingMode = InkCanvasEditingMode.None
            sayfalarigizle()
            kaydirma.VerticalScrollBarVisibility = ScrollBarVisibility.Hidden
            cubugugoster.Visibility = Windows.Visibility.Hidden
        Else
            pasifdugmesikapali = True
            pasifdugmesi.Background = New System.Windows.Media.SolidColorBrush(System.Windows.Media.ColorConverter.ConvertFromString("#FFF4F5FD"))
            aktif()
            ' Page 0 maps to kagitlar(20) and any other page p maps to kagitlar(p - 1). For
            ' example, page 3 shows kagitlar(2). The same rule appears in temizle2 and buyut.
            If _pageNumber = 0 Then
                katman.Navigate(kagitlar(20))
            Else
                katman.Navigate(kagitlar(_pageNumber - 1))
            End If
            ApplyPenColor()
            kaydirma.VerticalScrollBarVisibility = ScrollBarVisibility.Hidden
            cubugugoster.Visibility = Windows.Visibility.Visible
        End If
    End Sub
    ''' <summary>
    ''' Selects freehand ink directly, without going through ApplyPenColor. If the toggle was in
    ''' pass-through, only its flag and background are reset and katman is not navigated.
    ''' </summary>
    Private Sub kalem_Click(ByVal sender As Object, ByVal e As RoutedEventArgs) Handles kalem.Click
        cizgisorgu = True
        silgiaktif = False
        cizgisilaktif = False
        dogrusorgu = False
        secaktif = False
        alintiaktif = False
        noneaktif = False
        saydam.Cursor = Cursors.Arrow
        saydam.EditingMode = InkCanvasEditingMode.Ink
        If pasifdugmesikapali = False Then
            pasifdugmesikapali = True
            pasifdugmesi.Background = New System.Windows.Media.SolidColorBrush(System.Windows.Media.ColorConverter.ConvertFromString("#FFF4F5FD"))
        End If
        acilirpanellerigizle()
        aktif()
    End Sub
    Private Sub temiz_Click(ByVal sender As Object, ByVal e As RoutedEventArgs) Handles temiz.Click
        acilirpanellerigizle()
        temizle2()
    End Sub
    ''' <summary>
    ''' Records a clear so undo2 can reverse it. A "temizle" entry goes into yapilanislemler, a
    ''' stroke copy into silgilistesi and a child list into listelistesi; undo2 expects all three to
    ''' be pushed together.
    ''' </summary>
    Private Sub temizle2()
        ' katman is taken off first, so it is left out of the saved child list and is not cleared.
        ' It is added back after Children.Clear.
        saydam.Children.Remove(katman)
        yapilanislemler.Items.Add("temizle")
        Dim tampon As New System.Windows.Ink.StrokeCollection
        Dim uz As Integer = saydam.Strokes.Count - 1
        Dim sayac As Integer
        For sayac = 0 To uz Step 1
            tampon.Add(saydam.Strokes.Item(sayac))
        Next
        silgilistesi.Add(tampon)
        saydam.Strokes.Clear()
        ' The saved children are held as Shape, so every remaining child of saydam must be a Shape
        ' for the copy to succeed.
        Dim sekilistesi As New List(Of Shape)
        Dim altsinir As Integer
        altsinir = saydam.Children.Count - 1
        For sayac = 0 To altsinir Step 1
            sekilistesi.Add(saydam.Children.Item(sayac))
        Next
        listelistesi.Add(sekilistesi)
        saydam.Children.Clear()
        saydam.Children.Add(katman)
        ' The page is reloaded into katman after it is re-added, using the same page-to-index rule
        ' as pasifdugmesi_Click.
        If _pageNumber = 0 Then
            katman.Navigate(kagitlar(20))
        Else
            katman.Navigate(kagitlar(_pageNumber - 1))
        End If
    End Sub
    ''' <summary>
    ''' Resets to page 0 with the pen active. sayfayiyedekle runs while the old page number and
    ''' canvas content are still in place. sayfayigeriyukle runs after _pageNumber becomes 0 and
    ''' butonrengi has been updated.
    ''' </summary>
    Private Sub ekranayaz(ByVal sender As Object, ByVal e As RoutedEventArgs)
        acilirpanellerigizle()
        kaydirma.VerticalScrollBarVisibility = ScrollBarVisibility.Hidden
        pasifdugmesikapali = True
        pasifdugmesi.Background = New System.Windows.Media.SolidColorBrush(System.Windows.Media.ColorConverter.ConvertFromString("#FFF4F5FD"))
        cizgisorgu = True
        silgiaktif = False
        cizgisilaktif = False
        dogrusorgu = False
        secaktif = False
        alintiaktif = False
        noneaktif = False
        sayfayiyedekle()
        saydam.Strokes.Clear()
        saydam.Children.Clear()
        aktif()
        saydam.Cursor = Cursors.Arrow
        saydam.EditingMode = InkCanvasEditingMode.Ink
        _pageNumber = 0
        katman.Navigate(kagitlar(20))
        butonrengi(_pageNumber)
        sayfayigeriyukle()
        cubugugoster.Visibility = Windows.Visibility.Hidden
    End Sub
    Private Sub alinti_Click(ByVal sender As Object, ByVal e As RoutedEventArgs) Handles alinti.Click
        acilirpanellerigizle()
        ' This flow needs a chosen page. On page 0 only a message box is shown.
        If _pageNumber <> 0 Then
            ' Records the page's scroll offset when cutting started.
            kaydirmahafizasi = kaydirma.VerticalOffset
            kaydirma.VerticalScrollBarVisibility = ScrollBarVisibility.Hidden
            saydam.Background = New System.Windows.Media.SolidColorBrush(System.Windows.Media.ColorConverter.ConvertFromString("#00000000"))
            saydam.EditingMode = InkCanvasEditingMode.None
            ' The clear is recorded through temizle2, so the undo2 in alintiresimkodlar can put
            ' the page's shapes and strokes back.
            temizle2()
            sayfalarigizle()
            TextLabel.Visibility = Windows.Visibility.Visible
            ClosePanelImage.Visibility = Windows.Visibility.Visible
            alintiyabasla.Visibility = Windows.Visibility.Visible
            panel.Visibility = Windows.Visibility.Hidden
            acilirpanellerigizle()
            sayfalar.Visibility = Windows.Visibility.Hidden
            cubugugoster.Visibility = Windows.Visibility.Hidden
        Else
            MsgBox("Lütfen Soruyu Alıntı Yapmak İstediğiniz Sayfayı Seçiniz.")
        End If
    End Sub
    ''' <summary>
    ''' Converts a GDI+ bitmap into a WPF ImageSource and passes it to the Page1 form with a
    ''' vertical offset. It then undoes the last recorded action, restores the panel and shows the
    ''' form in katman.
    ''' </summary>
    Private Sub alintiresimkodlar(ByVal form As Page1, ByVal cek As System.Drawing.Bitmap)
        Dim resimgelsin As ImageSource
        ' GetHbitmap creates a new GDI bitmap handle that the caller owns. It is released with
        ' DeleteObject once CreateBitmapSourceFromHBitmap has built the WPF bitmap from it.
        Dim tutamac As IntPtr = cek.GetHbitmap()
        resimgelsin = System.Windows.Interop.Imaging.CreateBitmapSourceFromHBitmap(
               tutamac,
               IntPtr.Zero,
               Int32Rect.Empty,
               BitmapSizeOptions.FromEmptyOptions())
        DeleteObject(tutamac)
        ' A stored offset of 0 falls back to the live scroll position. Any other value uses the
        ' offset stored when cutting started.
        If kaydirmahafizasi = 0 Then
            form.digersekiller(resimgelsin, CInt(kaydirma.VerticalOffset))
        Else
            form.digersekiller(resimgelsin, CInt(kaydirmahafizasi))
        End If
        panel.Visibility = Windows.Visibility.Visible
        ' This pops the newest entry of yapilanislemler. When that entry is the "temizle" pushed
        ' by alinti_Click, the shapes and strokes cleared then come back.
        undo2()
        buyuk.Visibility = Windows.Visibility.Hidden
        saydam.Background = New System.Windows.Media.SolidColorBrush(System.Windows.Media.ColorConverter.ConvertFromString("#00000000"))
        saydam.Cursor = Cursors.Arrow
        saydam.EditingMode = InkCanvasEditingMode.None
        katman.Navigate(form)
    End Sub
    ''' <summary>
    ''' Shrinks the view: the canvas content is cleared through temizle2, the page chrome is hidden
    ''' and buyuk is shown.
    ''' </summary>
    Private Sub kucuk_MouseUp(ByVal sender As Object, ByVal e As MouseButtonEventArgs) Handles kucuk.MouseUp
        saydam.Cursor = Cursors.Cross
        saydam.EditingMode = InkCanvasEditingMode.None
        saydam.Background = New System.Windows.Media.SolidColorBrush(System.Windows.Media.ColorConverter.ConvertFromString("#00000000"))
        panel.Visibility = Windows.Visibility.Hidden
        sayfalarigizle()
        kaydirma.VerticalScrollBarVisibility = ScrollBarVisibility.Hidden
        temizle2()
        buyuk.Visibility = Windows.Visibility.Visible
        sayfalar.Visibility = Windows.Visibility.Hidden
        katman.Visibility = Windows.Visibility.Hidden
        ' The current scroll offset is saved per page, so buyut can scroll back to the same place.
        sayfakaydirmalari(_pageNumber) = CInt(kaydirma.VerticalOffset)
        cubugugoster.Visibility = Windows.Visibility.Hidden
    End Sub
    ''' <summary>
    ''' Reverses kucuk_MouseUp. It reloads the page into katman, restores the cleared content with
    ''' undo2 and scrolls to the offset saved for _pageNumber. It then reapplies the pen.
    ''' </summary>
    Sub buyut(ByVal sender As Object, ByVal e As RoutedEventArgs)
        If _pageNumber = 0 Then
            katman.Navigate(kagitlar(20))
        Else
            katman.Navigate(kagitlar(_pageNumber - 1))
        End If
        panel.Visibility = Windows.Visibility.Visible
        ' The undo here relies on the "temizle" entry pushed by kucuk_MouseUp still being the
        ' newest in yapilanislemler.
        undo2()
        aktif()
        buyuk.Visibility = Windows.Visibility.Hidden
        sayfalar.Visibility = Windows.Visibility.Visible
        saydam.EditingMode = InkCanvasEditingMode.Ink
        katman.Visibility = Windows.Visibility.Visible
        pasifdugmesikapali = True
        pasifdugmesi.Background = New System.Windows.Media.SolidColorBrush(System.Windows.Media.ColorConverter.ConvertFromString("#FFF4F5FD"))
        kaydirma.ScrollToVerticalOffset(sayfakaydirmalari(_pageNumber))
        cubugugoster.Visibility = Windows.Visibility.Visible
        ApplyPenColor()
    End Sub
    ''' <summary>
    ''' Ends the whole WPF application, not just this window.
    ''' </summary>
    Private Sub kapat_MouseUp(ByVal sender As Object, ByVal e As MouseButtonEventArgs) Handles kapat.MouseUp
        Application.Current.Shutdown()
    End Sub
    ''' <summary>
    ''' Hides the opener and its ellipse and shows the main tool panel.
    ''' </summary>
    Private Sub panelac_MouseUp(ByVal sender As Object, ByVal e As MouseButtonEventArgs) Handles panelac.MouseUp
        panelac.Visibility = Windows.Visibility.Hidden
        elipsac.Visibility = Windows.Visibility.Hidden
        panel.Visibility = Windows.Visibility.Visible
    End Sub
End Class
