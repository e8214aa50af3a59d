' Saves the page currently on the drawing surface into that page's own fields before another page
' is shown. sayfayiyedekle picks the pair of fields for _pageNumber (0 to 20) and replaces their
' contents with the surface's current strokes and child shapes. It then records the surface's
' vertical scroll offset for that page and empties the shared working lists and the listbox items.
' The saved lists refer to the same Stroke and element objects, which stay on the surface; only
' katman is removed from it.
Imports System.Windows.Controls
Imports System.Windows.Ink
Imports System.Windows.Shapes

Partial Public Class DrawingWindow
    Inherits System.Windows.Window

    ' --------------------------------- sayfa yedekleme


    Private Sub sayfayiyedekle()
        ' katman is a Frame, not a Shape, so it is taken off the surface first. Left in Children,
        ' it would be saved with the page, and the loop that adds each child to a List(Of Shape)
        ' could not convert it.
        saydam.Children.Remove(katman)
        ' Exactly one branch runs for each _pageNumber from 0 to 20, so _pageNumber must stay in
        ' that range. For any other value no page list changes, and the store into
        ' sayfakaydirmalari below indexes outside the array and throws.
        If _pageNumber = 1 Then
            ' Both lists are emptied before they are filled, so saving the same page twice
            ' replaces rather than appends. With 5 strokes on the surface, kagit1silgilistesi
            ' holds 5 entries after every save, not 10 after the second.
            kagit1silgilistesi.Clear()
            kagit1dogrulistesi.Clear()

            ' Strokes are added one by one into the page's own StrokeCollection. The Stroke
            ' objects themselves are shared with the surface, so a later change to a stroke's
            ' points or drawing attributes also shows in the saved page.
            For i = 0 To saydam.Strokes.Count - 1
                kagit1silgilistesi.Add(saydam.Strokes(i))
            Next
            ' Each child goes into a List(Of Shape), so every child left after katman is removed
            ' must be a Shape. The elements also remain children of the surface.
            For i = 0 To saydam.Children.Count - 1
                kagit1dogrulistesi.Add(saydam.Children(i))
            Next
        ElseIf _pageNumber = 2 Then
            ' Pages 2 to 20 repeat the page 1 steps, each against its own numbered pair of lists.
            ' A change to how a page is saved has to be made in every branch, page 0 included.
            kagit2silgilistesi.Clear()
            kagit2dogrulistesi.Clear()

            For i = 0 To saydam.Strokes.Count - 1
                kagit2silgilistesi.Add(saydam.Strokes(i))
            Next
            For i = 0 To saydam.Children.Count - 1
                kagit2dogrulistesi.Add(saydam.Children(i))
            Next
        ElseIf _pageNumber = 3 Then
            kagit3silgilistesi.Clear()
            kagit3dogrulistesi.Clear()

            For i = 0 To saydam.Strokes.Count - 1
                kagit3silgilistesi.Add(saydam.Strokes(i))
            Next
            For i = 0 To saydam.Children.Count - 1
                kagit3dogrulistesi.Add(saydam.Children(i))
            Next
        ElseIf _pageNumber = 4 Then
            kagit4silgilistesi.Clear()
            kagit4dogrulistesi.Clear()

            For i = 0 To saydam.Strokes.Count - 1
                kagit4silgilistesi.Add(saydam.Strokes(i))
            Next
            For i = 0 To saydam.Children.Count - 1
                kagit4dogrulistesi.Add(saydam.Children(i))
            Next
        ElseIf _pageNumber = 5 Then
            kagit5silgilistesi.Clear()
            kagit5dogrulistesi.Clear()

            For i = 0 To saydam.Strokes.Count - 1
                kagit5silgilistesi.Add(saydam.Strokes(i))
            Next
            For i = 0 To saydam.Children.Count - 1
                kagit5dogrulistesi.Add(saydam.Children(i))
            Next
        ElseIf _pageNumber = 6 Then
            kagit6silgilistesi.Clear()
            kagit6dogrulistesi.Clear()

            For i = 0 To saydam.Strokes.Count - 1
                kagit6silgilistesi.Add(saydam.Strokes(i))
            Next
            For i = 0 To saydam.Children.Count - 1
                kagit6dogrulistesi.Add(saydam.Children(i))
            Next
        ElseIf _pageNumber = 7 Then
            kagit7silgilistesi.Clear()
            kagit7dogrulistesi.Clear()

            For i = 0 To saydam.Strokes.Count - 1
                kagit7silgilistesi.Add(saydam.Strokes(i))
            Next
            For i = 0 To saydam.Children.Count - 1
                kagit7dogrulistesi.Add(saydam.Children(i))
            Next
        ElseIf _pageNumber = 8 Then
            kagit8silgilistesi.Clear()
            kagit8dogrulistesi.Clear()

            For i = 0 To saydam.Strokes.Count - 1
                kagit8silgilistesi.Add(saydam.Strokes(i))
            Next
            For i = 0 To saydam.Children.Count - 1
                kagit8dogrulistesi.Add(saydam.Children(i))
            Next
        ElseIf _pageNumber = 9 Then
            kagit9silgilistesi.Clear()
            kagit9dogrulistesi.Clear()

            For i = 0 To saydam.Strokes.Count - 1
                kagit9silgilistesi.Add(saydam.Strokes(i))
            Next
            For i = 0 To saydam.Children.Count - 1
                kagit9dogrulistesi.Add(saydam.Children(i))
            Next
        ElseIf _pageNumber = 10 Then
            kagit10silgilistesi.Clear()
            kagit10dogrulistesi.Clear()

            For i = 0 To saydam.Strokes.Count - 1
                kagit10silgilistesi.Add(saydam.Strokes(i))
            Next
            For i = 0 To saydam.Children.Count - 1
                kagit10dogrulistesi.Add(saydam.Children(i))
            Next
        ElseIf _pageNumber = 11 Then
            kagit11silgilistesi.Clear()
            kagit11dogrulistesi.Clear()

            For i = 0 To saydam.Strokes.Count - 1
                kagit11silgilistesi.Add(saydam.Strokes(i))
            Next
            For i = 0 To saydam.Children.Count - 1
                kagit11dogrulistesi.Add(saydam.Children(i))
            Next
        ElseIf _pageNumber = 12 Then
            kagit12silgilistesi.Clear()
            kagit12dogrulistesi.Clear()

            For i = 0 To saydam.Strokes.Count - 1
                kagit12silgilistesi.Add(saydam.Strokes(i))
            Next
            For i = 0 To saydam.Children.Count - 1
                kagit12dogrulistesi.Add(saydam.Children(i))
            Next
        ElseIf _pageNumber = 13 Then
            kagit13silgilistesi.Clear()
            kagit13dogrulistesi.Clear()

            For i = 0 To saydam.Strokes.Count - 1
                kagit13silgilistesi.Add(saydam.Strokes(i))
            Next
            For i = 0 To saydam.Children.Count - 1
                kagit13dogrulistesi.Add(saydam.Children(i))
            Next
        ElseIf _pageNumber = 14 Then
            kagit14silgilistesi.Clear()
            kagit14dogrulistesi.Clear()

            For i = 0 To saydam.Strokes.Count - 1
                kagit14silgilistesi.Add(saydam.Strokes(i))
            Next
            For i = 0 To saydam.Children.Count - 1
                kagit14dogrulistesi.Add(saydam.Children(i))
            Next
        ElseIf _pageNumber = 15 Then
            kagit15silgilistesi.Clear()
            kagit15dogrulistesi.Clear()

            For i = 0 To saydam.Strokes.Count - 1
                kagit15silgilistesi.Add(saydam.Strokes(i))
            Next
            For i = 0 To saydam.Children.Count - 1
                kagit15dogrulistesi.Add(saydam.Children(i))
            Next
        ElseIf _pageNumber = 16 Then
            kagit16silgilistesi.Clear()
            kagit16dogrulistesi.Clear()

            For i = 0 To saydam.Strokes.Count - 1
                kagit16silgilistesi.Add(saydam.Strokes(i))
            Next
            For i = 0 To saydam.Children.Count - 1
                kagit16dogrulistesi.Add(saydam.Children(i))
            Next
        ElseIf _pageNumber = 17 Then
            kagit17silgilistesi.Clear()
            kagit17dogrulistesi.Clear()

            For i = 0 To saydam.Strokes.Count - 1
                kagit17silgilistesi.Add(saydam.Strokes(i))
            Next
            For i = 0 To saydam.Children.Count - 1
                kagit17dogrulistesi.Add(saydam.Children(i))
            Next
        ElseIf _pageNumber = 18 Then
            kagit18silgilistesi.Clear()
            kagit18dogrulistesi.Clear()

            For i = 0 To saydam.Strokes.Count - 1
                kagit18silgilistesi.Add(saydam.Strokes(i))
            Next
            For i = 0 To saydam.Children.Count - 1
                kagit18dogrulistesi.Add(saydam.Children(i))
            Next
        ElseIf _pageNumber = 19 Then
            kagit19silgilistesi.Clear()
            kagit19dogrulistesi.Clear()

            For i = 0 To saydam.Strokes.Count - 1
                kagit19silgilistesi.Add(saydam.Strokes(i))
            Next
            For i = 0 To saydam.Children.Count - 1
                kagit19dogrulistesi.Add(saydam.Children(i))
            Next
        ElseIf _pageNumber = 20 Then
            kagit20silgilistesi.Clear()
            kagit20dogrulistesi.Clear()

            For i = 0 To saydam.Strokes.Count - 1
                kagit20silgilistesi.Add(saydam.Strokes(i))
            Next
            For i = 0 To saydam.Children.Count - 1
                kagit20dogrulistesi.Add(saydam.Children(i))
            Next
        ElseIf _pageNumber = 0 Then
            ' Page 0 is tested last but is saved the same way, into kagit0silgilistesi and
            ' kagit0dogrulistesi.
            kagit0silgilistesi.Clear()
            kagit0dogrulistesi.Clear()

            For i = 0 To saydam.Strokes.Count - 1
                kagit0silgilistesi.Add(saydam.Strokes(i))
            Next
            For i = 0 To saydam.Children.Count - 1
                kagit0dogrulistesi.Add(saydam.Children(i))
            Next
        End If

        ' The offset is stored as a whole number, and CInt rounds halves to even: 152.5 becomes
        ' 152 and 153.5 becomes 154. The array has slots 0 to 20, one per page number.
        sayfakaydirmalari(_pageNumber) = CInt(kaydirma.VerticalOffset)
        ' The working lists are cleared only after the page copies are made. Those copies are
        ' separate lists, so clearing here leaves the saved page intact, and the next page starts
        ' with empty working lists and an empty yapilanislemler.
        listelistesi.Clear()
        silgilistesi.Clear()
        dogrulistesi.Clear()
        yapilanislemler.Items.Clear()
    End Sub
End Class
