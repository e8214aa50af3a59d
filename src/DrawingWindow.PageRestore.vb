' Rebuilds the drawing surface for the current page after a page change. The routine adds the
' shared layer element back onto the ink canvas and scrolls the viewer to the offset saved for
' that page. It then copies the page's stored strokes into the canvas stroke collection and its
' stored line shapes into the canvas children. Each page from 0 to 20 has its own pair of lists,
' chosen by _pageNumber. The lists are only read here and never cleared, so they remain the page's
' store while the canvas merely displays them.
Imports System.Windows.Controls
Imports System.Windows.Ink
Imports System.Windows.Shapes

Partial Public Class DrawingWindow
    Inherits System.Windows.Window

    ''' <summary>
    ''' Reads _pageNumber and the page lists without changing them; only the canvas content, the
    ''' scroll position and possibly the scrollbar visibility are altered.
    ''' </summary>
    Private Sub sayfayigeriyukle()
        ' katman goes in first, so the page's line shapes added later stack above it in the
        ' children order. It must not still be a child of any panel at this point, because WPF
        ' throws InvalidOperationException when an element that already has a parent is added
        ' again.
        saydam.Children.Add(katman)
        ' The offset is read from sayfakaydirmalari by page number for every page, including page
        ' 0 and any number above 20 that restores no content.
        kaydirma.ScrollToVerticalOffset(sayfakaydirmalari(_pageNumber))

        ' Page 0 leaves the scrollbar setting as it was, while any other page forces it to
        ' Visible; for example, page 3 shows the bar even if it had been hidden before.
        If _pageNumber <> 0 Then
            kaydirma.VerticalScrollBarVisibility = ScrollBarVisibility.Visible
        End If

        ' The branches differ only in which pair of lists they read. A value outside 0 to 20
        ' matches none of them, so the canvas then gets only katman and the scroll change.
        If _pageNumber = 1 Then
            ' Strokes are added one at a time in list order, so they stack on the canvas in the
            ' order they were stored; an empty list adds nothing.
            For i = 0 To kagit1silgilistesi.Count - 1
                saydam.Strokes.Add(kagit1silgilistesi(i))
            Next

            ' Line shapes join the canvas children after the strokes, and each one must likewise
            ' be detached from any earlier parent before it can be added.
            For i = 0 To kagit1dogrulistesi.Count - 1
                saydam.Children.Add(kagit1dogrulistesi(i))
            Next

        ElseIf _pageNumber = 2 Then
            For i = 0 To kagit2silgilistesi.Count - 1
                saydam.Strokes.Add(kagit2silgilistesi(i))
            Next

            For i = 0 To kagit2dogrulistesi.Count - 1
                saydam.Children.Add(kagit2dogrulistesi(i))
            Next

        ElseIf _pageNumber = 3 Then
            For i = 0 To kagit3silgilistesi.Count - 1
                saydam.Strokes.Add(kagit3silgilistesi(i))
            Next

            For i = 0 To kagit3dogrulistesi.Count - 1
                saydam.Children.Add(kagit3dogrulistesi(i))
            Next

        ElseIf _pageNumber = 4 Then
            For i = 0 To kagit4silgilistesi.Count - 1
                saydam.Strokes.Add(kagit4silgilistesi(i))
            Next

            For i = 0 To kagit4dogrulistesi.Count - 1
                saydam.Children.Add(kagit4dogrulistesi(i))
            Next

        ElseIf _pageNumber = 5 Then
            For i = 0 To kagit5silgilistesi.Count - 1
                saydam.Strokes.Add(kagit5silgilistesi(i))
            Next

            For i = 0 To kagit5dogrulistesi.Count - 1
                saydam.Children.Add(kagit5dogrulistesi(i))
            Next

        ElseIf _pageNumber = 6 Then
            For i = 0 To kagit6silgilistesi.Count - 1
                saydam.Strokes.Add(kagit6silgilistesi(i))
            Next

            For i = 0 To kagit6dogrulistesi.Count - 1
                saydam.Children.Add(kagit6dogrulistesi(i))
            Next

        ElseIf _pageNumber = 7 Then
            For i = 0 To kagit7silgilistesi.Count - 1
                saydam.Strokes.Add(kagit7silgilistesi(i))
            Next

            For i = 0 To kagit7dogrulistesi.Count - 1
                saydam.Children.Add(kagit7dogrulistesi(i))
            Next

        ElseIf _pageNumber = 8 Then
            For i = 0 To kagit8silgilistesi.Count - 1
                saydam.Strokes.Add(kagit8silgilistesi(i))
            Next

            For i = 0 To kagit8dogrulistesi.Count - 1
                saydam.Children.Add(kagit8dogrulistesi(i))
            Next

        ElseIf _pageNumber = 9 Then
            For i = 0 To kagit9silgilistesi.Count - 1
                saydam.Strokes.Add(kagit9silgilistesi(i))
            Next

            For i = 0 To kagit9dogrulistesi.Count - 1
                saydam.Children.Add(kagit9dogrulistesi(i))
            Next

        ElseIf _pageNumber = 10 Then
            ' Page 10 follows the same two steps: kagit10silgilistesi fills the strokes, then
            ' kagit10dogrulistesi fills the children.
            For i = 0 To kagit10silgilistesi.Count - 1
                saydam.Strokes.Add(kagit10silgilistesi(i))
            Next

            For i = 0 To kagit10dogrulistesi.Count - 1
                saydam.Children.Add(kagit10dogrulistesi(i))
            Next

        ElseIf _pageNumber = 11 Then
            For i = 0 To kagit11silgilistesi.Count - 1
                saydam.Strokes.Add(kagit11silgilistesi(i))
            Next

            For i = 0 To kagit11dogrulistesi.Count - 1
                saydam.Children.Add(kagit11dogrulistesi(i))
            Next

        ElseIf _pageNumber = 12 Then
            For i = 0 To kagit12silgilistesi.Count - 1
                saydam.Strokes.Add(kagit12silgilistesi(i))
            Next

            For i = 0 To kagit12dogrulistesi.Count - 1
                saydam.Children.Add(kagit12dogrulistesi(i))
            Next

        ElseIf _pageNumber = 13 Then
            For i = 0 To kagit13silgilistesi.Count - 1
                saydam.Strokes.Add(kagit13silgilistesi(i))
            Next

            For i = 0 To kagit13dogrulistesi.Count - 1
                saydam.Children.Add(kagit13dogrulistesi(i))
            Next

        ElseIf _pageNumber = 14 Then
            For i = 0 To kagit14silgilistesi.Count - 1
                saydam.Strokes.Add(kagit14silgilistesi(i))
            Next

            For i = 0 To kagit14dogrulistesi.Count - 1
                saydam.Children.Add(kagit14dogrulistesi(i))
            Next

        ElseIf _pageNumber = 15 Then
            For i = 0 To kagit15silgilistesi.Count - 1
                saydam.Strokes.Add(kagit15silgilistesi(i))
            Next

            For i = 0 To kagit15dogrulistesi.Count - 1
                saydam.Children.Add(kagit15dogrulistesi(i))
            Next

        ElseIf _pageNumber = 16 Then
            For i = 0 To kagit16silgilistesi.Count - 1
                saydam.Strokes.Add(kagit16silgilistesi(i))
            Next

            For i = 0 To kagit16dogrulistesi.Count - 1
                saydam.Children.Add(kagit16dogrulistesi(i))
            Next

        ElseIf _pageNumber = 17 Then
            For i = 0 To kagit17silgilistesi.Count - 1
                saydam.Strokes.Add(kagit17silgilistesi(i))
            Next

            For i = 0 To kagit17dogrulistesi.Count - 1
                saydam.Children.Add(kagit17dogrulistesi(i))
            Next

        ElseIf _pageNumber = 18 Then
            For i = 0 To kagit18silgilistesi.Count - 1
                saydam.Strokes.Add(kagit18silgilistesi(i))
            Next

            For i = 0 To kagit18dogrulistesi.Count - 1
                saydam.Children.Add(kagit18dogrulistesi(i))
            Next

        ElseIf _pageNumber = 19 Then
            For i = 0 To kagit19silgilistesi.Count - 1
                saydam.Strokes.Add(kagit19silgilistesi(i))
            Next

            For i = 0 To kagit19dogrulistesi.Count - 1
                saydam.Children.Add(kagit19dogrulistesi(i))
            Next

        ElseIf _pageNumber = 20 Then
            ' Page 20 is the highest page that has its own stored lists.
            For i = 0 To kagit20silgilistesi.Count - 1
                saydam.Strokes.Add(kagit20silgilistesi(i))
            Next

            For i = 0 To kagit20dogrulistesi.Count - 1
                saydam.Children.Add(kagit20dogrulistesi(i))
            Next

        ElseIf _pageNumber = 0 Then
            ' Page 0 is checked last but restores its content the same way as the other pages; it
            ' differs only in skipping the earlier scrollbar step.
            For i = 0 To kagit0silgilistesi.Count - 1
                saydam.Strokes.Add(kagit0silgilistesi(i))
            Next

            For i = 0 To kagit0dogrulistesi.Count - 1
                saydam.Children.Add(kagit0dogrulistesi(i))
            Next
        End If
    End Sub

End Class
