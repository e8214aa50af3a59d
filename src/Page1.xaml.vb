' Places pictures on the resimpaneli canvas, lets the user drag them, resize them with the
' buyutmedugmesi handle and delete them with the solustkose corner, and paints a lined, squared or
' blank background into zemin. ogren2 holds the selected picture and konum holds the pointer
' offset caught at mouse down; alintiresimtasima and boyutlandir mark a drag or a resize in
' progress between the down, move and up handlers. Every pointer handler does nothing, or cancels
' the gesture, while basla.geneldegiskenler.onsayafayacizimyapiliyor is True. sayfaayari records
' which background is shown, so artir, azalt and standart redraw the same kind.
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Input
Imports System.Windows.Media
Imports System.Windows.Media.Imaging
Partial Public Class Page1

    ''' <summary>
    ''' Pixel gap between background lines; artir and azalt move it in steps of 10, stopping at 200
    ''' and 20, and standart puts it back to 60.
    ''' </summary>
    Public GridSpacing As Integer = 60
    ''' <summary>
    ''' Pointer position inside the grabbed element, subtracted on every move so the element keeps
    ''' its grip point instead of jumping its corner to the pointer; its members are whole numbers,
    ''' so fractional positions are rounded.
    ''' </summary>
    Dim konum As System.Drawing.Point
    Dim alintiresimtasima As Boolean = False
    Dim boyutlandir As Boolean = False
    ''' <summary>
    ''' Set at mouse down and cleared by any mouse move, so at mouse up it tells a plain click,
    ''' which shows the handles, from a drag, which hides them.
    ''' </summary>
    Dim buyutdugmesigorunurluk As Boolean = False
    ''' <summary>
    ''' Starts as an empty Image that is not on the canvas, until a picture is clicked.
    ''' </summary>
    Dim ogren2 As Image = New Image
    ''' <summary>
    ''' One of "bos", "kareli" or "cizgili", set only after the matching background has been drawn.
    ''' </summary>
    Dim sayfaayari As String = "bos"
    ''' <summary>
    ''' While True, saydam_MouseMove ignores the pointer, so neither drag nor resize follows it.
    ''' </summary>
    Public silgiaktif As Boolean = False   'DİKKAT
    Dim up As Boolean

    Private Sub sayfa_Loaded(sender As Object, e As System.Windows.RoutedEventArgs) Handles MyBase.Loaded
        solustkose.Visibility = Windows.Visibility.Hidden
        basla.geneldegiskenler.arkasayfadaresimtiklandi = False
        ' zemin takes the page size so the background bitmaps, which are drawn at Me.Width by
        ' Me.Height, fill it one to one.
        zemin.Height = Me.Height
        zemin.Width = Me.Width
    End Sub

    Public Sub digersekiller(ByVal kaynak As ImageSource, ByVal deger As Integer)

        Dim yenires As New Image
        yenires.Source = kaynak

        ' When resimekleniyor is set, the picture is forced to 200 high and its width scaled by
        ' the source aspect ratio, e.g. a 400 by 300 source becomes about 266.7 by 200; the flag
        ' is cleared so only this one picture is scaled.
        If basla.geneldegiskenler.resimekleniyor = True Then
            yenires.Height = 200
            yenires.Width = 200 * (kaynak.Width / kaynak.Height)
            basla.geneldegiskenler.resimekleniyor = False
        Else
            yenires.Height = kaynak.Height
            yenires.Width = kaynak.Width


        End If

        yenires.Stretch = Stretch.Fill


        ' Centres horizontally on sayfagenisligi, e.g. a width of 1000 and a picture 266.7 wide
        ' give a left of about 366.7; the top sits 100 plus deger below the canvas top.
        Canvas.SetLeft(yenires, (basla.geneldegiskenler.sayfagenisligi - yenires.Width) / 2)
        Canvas.SetTop(yenires, 100 + deger)

        resimpaneli.Children.Add(yenires)
        resimpaneli.Cursor = Cursors.ScrollAll

        ' Every added picture gets the same three handlers, which all share ogren2 and konum.
        yenires.AddHandler(UIElement.MouseDownEvent, New MouseButtonEventHandler(AddressOf eklenensekilmousedown))
        yenires.AddHandler(UIElement.MouseMoveEvent, New MouseEventHandler(AddressOf eklenensekilmousemove))
        yenires.AddHandler(UIElement.MouseUpEvent, New MouseButtonEventHandler(AddressOf eklenensekilmouseup))

    End Sub
    Public Sub digersekiller2(ByVal kaynak As ImageSource)
        Dim yenires As New Image
        yenires.Source = kaynak

        If basla.geneldegiskenler.resimekleniyor = True Then
            yenires.Height = 200
            yenires.Width = 200 * (kaynak.Width / kaynak.Height)
            Canvas.SetLeft(yenires, (basla.geneldegiskenler.sayfagenisligi - yenires.Width) / 2)
            Canvas.SetTop(yenires, 250)
            basla.geneldegiskenler.resimekleniyor = False
        Else
            ' On pages wider than 1400, a picture added at its own size is enlarged by 1.5, e.g.
            ' 300 by 200 becomes 450 by 300, before being centred at top 250.
            If Me.Width > 1400 Then
                yenires.Height = kaynak.Height * 1.5
                yenires.Width = kaynak.Width * 1.5
                yenires.Stretch = Stretch.Fill

                Canvas.SetLeft(yenires, (basla.geneldegiskenler.sayfagenisligi - yenires.Width) / 2)
                Canvas.SetTop(yenires, 250)
            Else
                yenires.Height = kaynak.Height
                yenires.Width = kaynak.Width
                yenires.Stretch = Stretch.Fill

                Canvas.SetLeft(yenires, (basla.geneldegiskenler.sayfagenisligi - yenires.Width) / 2)
                Canvas.SetTop(yenires, 250)
            End If

        End If

        resimpaneli.Children.Add(yenires)
        resimpaneli.Cursor = Cursors.ScrollAll

        yenires.AddHandler(UIElement.MouseDownEvent, New MouseButtonEventHandler(AddressOf eklenensekilmousedown))
        yenires.AddHandler(UIElement.MouseMoveEvent, New MouseEventHandler(AddressOf eklenensekilmousemove))
        yenires.AddHandler(UIElement.MouseUpEvent, New MouseButtonEventHandler(AddressOf eklenensekilmouseup))

    End Sub
    Private Sub eklenensekilmousedown(ByVal sender As Object, ByVal e As MouseButtonEventArgs)

        If basla.geneldegiskenler.onsayafayacizimyapiliyor = False Then
            ' The handlers are attached only to added Images, so the source is cast straight to
            ' Image and becomes the selected picture.
            ogren2 = CType(e.OriginalSource, Image)
            If ogren2.Name <> "solustkose" Then
                alintiresimtasima = True
                konum.X = Mouse.GetPosition(ogren2).X
                konum.Y = Mouse.GetPosition(ogren2).Y
                ' The resize handle sits 15 pixels inside the bottom-right corner and the delete
                ' corner 15 pixels inside the top-right, matching the +15 used when resizing.
                Canvas.SetLeft(buyutmedugmesi, Canvas.GetLeft(ogren2) + ogren2.Width - 15)
                Canvas.SetTop(buyutmedugmesi, Canvas.GetTop(ogren2) + ogren2.Height - 15)
                Canvas.SetLeft(solustkose, Canvas.GetLeft(ogren2) + ogren2.Width - 15)
                Canvas.SetTop(solustkose, Canvas.GetTop(ogren2))
                buyutdugmesigorunurluk = True
            End If


        End If

    End Sub
    Private Sub eklenensekilmousemove(ByVal sender As Object, ByVal e As MouseEventArgs)
        If basla.geneldegiskenler.onsayafayacizimyapiliyor = False Then
            buyutdugmesigorunurluk = False

            ' Position is measured against saydam, e.g. pointer at (300, 200) with konum (40, 30)
            ' puts the picture at left 260, top 170; both handles are moved after it.
            If alintiresimtasima Then

                Dim yenikonum As Point
                yenikonum = e.GetPosition(saydam)

                Canvas.SetLeft(ogren2, yenikonum.X - (konum.X))
                Canvas.SetTop(ogren2, yenikonum.Y - (konum.Y))
                Canvas.SetLeft(buyutmedugmesi, Canvas.GetLeft(ogren2) + ogren2.Width - 15)
                Canvas.SetTop(buyutmedugmesi, Canvas.GetTop(ogren2) + ogren2.Height - 15)
                Canvas.SetLeft(solustkose, Canvas.GetLeft(ogren2) + ogren2.Width - 15)
                Canvas.SetTop(solustkose, Canvas.GetTop(ogren2))
            End If

        Else
            ' Drawing in progress cancels any drag still marked as running.
            alintiresimtasima = False
            buyutdugmesigorunurluk = False

        End If
    End Sub
    Private Sub eklenensekilmouseup(ByVal sender As Object, ByVal e As MouseEventArgs)
        If basla.geneldegiskenler.onsayafayacizimyapiliyor = False Then
            alintiresimtasima = False
            boyutlandir = False
            ' arkasayfadaresimtiklandi mirrors whether the handles are shown, so other code can
            ' tell whether a picture is selected.
            If buyutdugmesigorunurluk = False Then
                buyutmedugmesi.Visibility = Windows.Visibility.Hidden
                solustkose.Visibility = Windows.Visibility.Hidden
                basla.geneldegiskenler.arkasayfadaresimtiklandi = False
            Else
                buyutmedugmesi.Visibility = Windows.Visibility.Visible
                solustkose.Visibility = Windows.Visibility.Visible
                basla.geneldegiskenler.arkasayfadaresimtiklandi = True
            End If
        End If
    End Sub
    Public Sub butonkodu(sender As Object, e As RoutedEventArgs)
        cizgili()

    End Sub

    Public Sub kareli()
        Try

            ' Draws with System.Drawing on a 32 bit ARGB bitmap the size of the page, then
            ' converts it into a WPF image for zemin.
            Dim b As System.Drawing.Bitmap = New System.Drawing.Bitmap(Me.Width, Me.Height, System.Drawing.Imaging.PixelFormat.Format32bppArgb)
            Dim g As System.Drawing.Graphics = System.Drawing.Graphics.FromImage(b)
            Dim p As System.Drawing.Pen = New System.Drawing.Pen(System.Drawing.Brushes.LightBlue, 1)

            ' One line per GridSpacing starting at 1, e.g. a height of 600 with spacing 60 runs 0
            ' To 10 and gives 11 horizontal lines at 1, 61 and on to 601.
            For goy As Integer = 0 To Me.Height / GridSpacing
                g.DrawLine(p, 1, 1 + GridSpacing * goy, CInt(Me.Width), 1 + GridSpacing * goy)
            Next


            For gox As Integer = 0 To Me.Width / GridSpacing
                g.DrawLine(p, 1 + GridSpacing * gox, 1, 1 + GridSpacing * gox, CInt(Me.Height))
            Next

            ' GetHbitmap creates a new GDI bitmap that the garbage collector does not free, so the
            ' handle is deleted once WPF has its own copy.
            Dim tutamac As IntPtr = b.GetHbitmap()
            zemin.Source = System.Windows.Interop.Imaging.CreateBitmapSourceFromHBitmap(
     tutamac,
     IntPtr.Zero,
     Int32Rect.Empty,
     BitmapSizeOptions.FromEmptyOptions())
            DrawingWindow.DeleteObject(tutamac)
            p.Dispose()
            g.Dispose()
            b.Dispose()
            sayfaayari = "kareli"
        Catch ex As Exception

        End Try

    End Sub
    ''' <summary>
    ''' Draws only the horizontal lines of kareli; with no Try here, any exception reaches the
    ''' caller.
    ''' </summary>
    Public Sub cizgili()

        Dim b As System.Drawing.Bitmap = New System.Drawing.Bitmap(Me.Width, Me.Height, System.Drawing.Imaging.PixelFormat.Format32bppArgb)
        Dim g As System.Drawing.Graphics = System.Drawing.Graphics.FromImage(b)
        Dim p As System.Drawing.Pen = New System.Drawing.Pen(System.Drawing.Brushes.LightBlue, 1)

        For goy As Integer = 0 To Me.Height / GridSpacing
            g.DrawLine(p, 1, 1 + GridSpacing * goy, CInt(Me.Width), 1 + GridSpacing * goy)
        Next
        Dim tutamac As IntPtr = b.GetHbitmap()
        zemin.Source = System.Windows.Interop.Imaging.CreateBitmapSourceFromHBitmap(
     tutamac,
     IntPtr.Zero,
     Int32Rect.Empty,
     BitmapSizeOptions.FromEmptyOptions())
        DrawingWindow.DeleteObject(tutamac)
        p.Dispose()
        g.Dispose()
        b.Dispose()
        sayfaayari = "cizgili"
    End Sub
    Public Sub ShowBlankBackground()


        Try

            ' An undrawn bitmap of page size replaces the pattern, so the page Background shows
            ' through zemin.
            Dim b As System.Drawing.Bitmap = New System.Drawing.Bitmap(Me.Width, Me.Height, System.Drawing.Imaging.PixelFormat.Format32bppArgb)
            Dim tutamac As IntPtr = b.GetHbitmap()
            zemin.Source = System.Windows.Interop.Imaging.CreateBitmapSourceFromHBitmap(
     tutamac,
     IntPtr.Zero,
     Int32Rect.Empty,
     BitmapSizeOptions.FromEmptyOptions())
            DrawingWindow.DeleteObject(tutamac)
            b.Dispose()
            sayfaayari = "bos"
        Catch ex As Exception

        End Try

    End Sub
    ''' <summary>
    ''' On a blank page nothing happens and GridSpacing stays as it is; otherwise it grows by 10,
    ''' e.g. 60 to 70, and the same pattern is redrawn.
    ''' </summary>
    Public Sub artir()
        If sayfaayari = "kareli" Then
            If GridSpacing < 200 Then
                GridSpacing += 10
                kareli()
            End If

        ElseIf sayfaayari = "cizgili" Then
            If GridSpacing < 200 Then
                GridSpacing += 10
                cizgili()
            End If
        End If

    End Sub
    Public Sub azalt()
        If sayfaayari = "kareli" Then
            If GridSpacing > 20 Then
                GridSpacing -= 10
                kareli()
            End If


        ElseIf sayfaayari = "cizgili" Then
            If GridSpacing > 20 Then
                GridSpacing -= 10
                cizgili()
            End If
        End If

    End Sub
    ''' <summary>
    ''' Resets the spacing to 60 and redraws, only when a lined or squared pattern is shown.
    ''' </summary>
    Public Sub standart()
        If sayfaayari = "kareli" Then
            GridSpacing = 60
            kareli()
        ElseIf sayfaayari = "cizgili" Then
            GridSpacing = 60
            cizgili()
        End If

    End Sub
    ''' <summary>
    ''' Keeps a drag or resize going when the pointer moves over saydam rather than over the picture
    ''' or handle.
    ''' </summary>
    Private Sub saydam_MouseMove(sender As Object, e As MouseEventArgs) Handles saydam.MouseMove
        If basla.geneldegiskenler.onsayafayacizimyapiliyor = False Then
            If silgiaktif = True Then
            Else
                If alintiresimtasima Then


                    Dim yenikonum As Point
                    yenikonum = e.GetPosition(saydam)

                    Canvas.SetLeft(ogren2, yenikonum.X - (konum.X))
                    Canvas.SetTop(ogren2, yenikonum.Y - (konum.Y))

                End If
                If boyutlandir Then

                    Dim yeninoktalar As Point

                    yeninoktalar = e.GetPosition(saydam)

                    Canvas.SetLeft(buyutmedugmesi, yeninoktalar.X - (konum.X))
                    Canvas.SetTop(buyutmedugmesi, yeninoktalar.Y - (konum.Y))

                    ' Size comes from the handle position, e.g. picture left 100 and handle left
                    ' 385 give a width of 300; Math.Abs keeps it positive when the handle is
                    ' dragged past the picture's left or top edge.
                    ogren2.Width = Math.Abs(Canvas.GetLeft(buyutmedugmesi) + 15 - Canvas.GetLeft(ogren2))
                    ogren2.Height = Math.Abs(Canvas.GetTop(buyutmedugmesi) + 15 - Canvas.GetTop(ogren2))

                End If
            End If
        End If
    End Sub

    Private Sub saydam_MouseUp(sender As Object, e As MouseButtonEventArgs) Handles saydam.MouseUp
        If basla.geneldegiskenler.onsayafayacizimyapiliyor = False Then
            alintiresimtasima = False
            boyutlandir = False
        End If
    End Sub

    Private Sub buyutmedugmesi_MouseDown(sender As Object, e As MouseButtonEventArgs) Handles buyutmedugmesi.MouseDown
        If basla.geneldegiskenler.onsayafayacizimyapiliyor = False Then
            boyutlandir = True
            ' Stores the pointer offset inside the handle, reusing konum, which the drag code also
            ' uses.
            konum.X = Mouse.GetPosition(buyutmedugmesi).X
            konum.Y = Mouse.GetPosition(buyutmedugmesi).Y
        End If
    End Sub

    Private Sub buyutmedugmesi_MouseMove(sender As Object, e As MouseEventArgs) Handles buyutmedugmesi.MouseMove
        If basla.geneldegiskenler.onsayafayacizimyapiliyor = False Then
            If boyutlandir Then
                Dim yeninoktalar As Point
                yeninoktalar = e.GetPosition(saydam)

                Canvas.SetLeft(buyutmedugmesi, yeninoktalar.X - (konum.X))
                Canvas.SetTop(buyutmedugmesi, yeninoktalar.Y - (konum.Y))

                ogren2.Width = Math.Abs(Canvas.GetLeft(buyutmedugmesi) + 15 - Canvas.GetLeft(ogren2))
                ogren2.Height = Math.Abs(Canvas.GetTop(buyutmedugmesi) + 15 - Canvas.GetTop(ogren2))
                ' The delete corner follows the handle; its top is the handle top minus the height
                ' plus 15, which equals the picture's top.
                Canvas.SetLeft(solustkose, yeninoktalar.X - (konum.X))
                Canvas.SetTop(solustkose, yeninoktalar.Y - (konum.Y) - ogren2.Height + 15)

            End If
        Else
            boyutlandir = False
        End If
    End Sub

    ''' <summary>
    ''' Releasing the handle ends the resize and hides both handles, clearing the selection flag.
    ''' </summary>
    Private Sub buyutmedugmesi_MouseUp(sender As Object, e As MouseButtonEventArgs) Handles buyutmedugmesi.MouseUp
        If basla.geneldegiskenler.onsayafayacizimyapiliyor = False Then
            boyutlandir = False
            buyutmedugmesi.Visibility = Windows.Visibility.Hidden
            solustkose.Visibility = Windows.Visibility.Hidden
            basla.geneldegiskenler.arkasayfadaresimtiklandi = False

        End If
    End Sub


    Public Sub SetDarkBackground()
        Me.Background = Brushes.Gray
    End Sub
    Public Sub SetWhiteBackground()
        Me.Background = Brushes.White
    End Sub

    ''' <summary>
    ''' Releasing the delete corner removes the selected picture from the canvas and hides the
    ''' handles.
    ''' </summary>
    Private Sub solustkose_MouseUp(sender As Object, e As MouseButtonEventArgs) Handles solustkose.MouseUp
        If basla.geneldegiskenler.onsayafayacizimyapiliyor = False Then
            resimpaneli.Children.Remove(ogren2)
            solustkose.Visibility = Windows.Visibility.Hidden
            buyutmedugmesi.Visibility = Windows.Visibility.Hidden
            basla.geneldegiskenler.arkasayfadaresimtiklandi = False
            buyutdugmesigorunurluk = False

        End If
    End Sub

    ''' <summary>
    ''' TryCast gives Nothing unless the page is the direct content of a Window.
    ''' </summary>
    Public Sub kapat()

        ' a sayfasının ana penceresini kapat
        Dim ana_pencere As Window
        ' iliskili oldugu pencerenin parent ve pencere objelerini olusptur
        ana_pencere = TryCast(Me.Parent, Window)
        ana_pencere.Close()

    End Sub

    Public Sub silgiyigoster()

    End Sub

    Public Sub HideEraser()

    End Sub


    Private Sub zemin_MouseWheel(sender As Object, e As MouseWheelEventArgs) Handles zemin.MouseWheel
    End Sub
End Class
