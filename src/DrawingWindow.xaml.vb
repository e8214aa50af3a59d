' Holds the drawing window's state: stroke width, color, eraser sizes, Boolean tool-mode flags,
' working lists of shapes and stroke collections, and storage for 21 pages numbered 0 to 20.
' sayfayiyedekle fills the per-page shape and stroke lists and the scroll-offset array, using
' _pageNumber to pick the page. Field initializers run in declaration order before
' InitializeComponent. That order sets programinyolu before the pen cursor is loaded from a path
' built on it.
Imports System.Runtime.InteropServices
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Ink
Imports System.Windows.Input
Imports System.Windows.Media
Imports System.Windows.Shapes
Imports Drawing = System.Drawing

Partial Public Class DrawingWindow
    Inherits System.Windows.Window

    ''' <summary>
    ''' The return is declared unsigned, so the Win32 key-down bit reads as a value of &amp;H8000 or
    ''' more instead of a negative number.
    ''' </summary>
    <DllImport("user32.dll")> Private Shared Function GetAsyncKeyState(vKey As Integer) As UShort
    End Function
    ''' <summary>
    ''' Frees a GDI object handle. The garbage collector does not release such handles, so each one
    ''' obtained from GDI must be passed here exactly once.
    ''' </summary>
    <DllImport("gdi32.dll")> Friend Shared Function DeleteObject(hObject As IntPtr) As Boolean
    End Function


    Private _strokeWidth As Int32 = 2
    Dim color1 As Color = Colors.Black
    Public _toolbarSpacing As Int32 = 60
    Dim _touchMoved As Boolean = False
    ''' <summary>
    ''' Tool-mode flags; at startup only cizgisorgu and pasifdugmesikapali are True.
    ''' </summary>
    Dim silgiaktif As Boolean = False
    Dim noneaktif As Boolean = False
    Dim cizgisorgu As Boolean = True
    Dim dogrusorgu As Boolean = False
    Dim secaktif As Boolean = False
    Dim cizgisilaktif As Boolean = False
    Dim alintiaktif As Boolean = False
    Dim pasifdugmesikapali As Boolean = True
    Dim dikdortgensorgu As Boolean = False
    Dim ovalsorgu As Boolean = False
    Dim cembersorgu As Boolean = False
    Dim kaydirmahafizasi As Double = 0
    ''' <summary>
    ''' Slots 0 to 20, one per page number; sayfayiyedekle stores each page's rounded vertical
    ''' scroll offset here.
    ''' </summary>
    Dim sayfakaydirmalari(20) As Integer
    Dim silgisapma As Int32 = 25
    Dim silgidegeri As Int32 = 50
    Dim yapilanislemler As New ListBox
    ''' <summary>
    ''' Shared working list, emptied by sayfayiyedekle after each page save; the numbered kagitN
    ''' lists keep the saved content.
    ''' </summary>
    Dim dogrulistesi As New List(Of Shape)
    Dim göstermelikdogru As New Line

    Dim gostermelikdikdortgen As New Rectangle
    Dim gostermelikelips As New Ellipse
    ''' <summary>
    ''' Each entry is a whole StrokeCollection, as each entry of listelistesi is a whole shape list;
    ''' both are emptied on every page save.
    ''' </summary>
    Dim silgilistesi As New List(Of StrokeCollection)
    Dim tampongoruntu As New StrokeCollection
    Dim tekkayit As Int32 = 0
    Dim listelistesi As New List(Of List(Of Shape))
    ''' <summary>
    ''' Starts at page 1; sayfayiyedekle handles only 0 to 20, the same range as the page arrays.
    ''' </summary>
    Dim _pageNumber As Int32 = 1
    Dim ogren2 As New Image
    Dim ogrentasiniyor As Boolean = False
    Dim ogren2tasiniyor As Boolean = False
    Dim buyutdugmesigorunurluk As Boolean = False
    Dim boyutlandir As Boolean = False
    Dim renkkodlari As New Forms.ListBox

    ''' <summary>
    ''' The pen tip is kept as a string, so every comparison has to match this exact spelling.
    ''' </summary>
    Dim _penTip As String = "normal"
    ''' <summary>
    ''' One Page1 per page number from 0 to 20, all constructed along with the window.
    ''' </summary>
    Dim kagit0 As New Page1
    Dim kagit1 As New Page1
    Dim kagit2 As New Page1
    Dim kagit3 As New Page1
    Dim kagit4 As New Page1
    Dim kagit6 As New Page1
    Dim kagit5 As New Page1
    Dim kagit7 As New Page1
    Dim kagit8 As New Page1
    Dim kagit9 As New Page1
    Dim kagit10 As New Page1
    Dim kagit11 As New Page1
    Dim kagit12 As New Page1
    Dim kagit13 As New Page1
    Dim kagit14 As New Page1
    Dim kagit16 As New Page1
    Dim kagit15 As New Page1
    Dim kagit17 As New Page1
    Dim kagit18 As New Page1
    Dim kagit19 As New Page1
    Dim kagit20 As New Page1
    ''' <summary>
    ''' Declaring the array does not link it to kagit0 to kagit20; its 21 slots stay Nothing until
    ''' assigned.
    ''' </summary>
    Dim kagitlar(20) As Page1
    ''' <summary>
    ''' Shapes saved per page by sayfayiyedekle, indexed by the number in the name.
    ''' </summary>
    Dim kagit0dogrulistesi As New List(Of Shape)
    Dim kagit1dogrulistesi As New List(Of Shape)
    Dim kagit2dogrulistesi As New List(Of Shape)
    Dim kagit3dogrulistesi As New List(Of Shape)
    Dim kagit4dogrulistesi As New List(Of Shape)
    Dim kagit5dogrulistesi As New List(Of Shape)
    Dim kagit6dogrulistesi As New List(Of Shape)
    Dim kagit7dogrulistesi As New List(Of Shape)
    Dim kagit8dogrulistesi As New List(Of Shape)
    Dim kagit9dogrulistesi As New List(Of Shape)
    Dim kagit10dogrulistesi As New List(Of Shape)
    Dim kagit11dogrulistesi As New List(Of Shape)
    Dim kagit12dogrulistesi As New List(Of Shape)
    Dim kagit13dogrulistesi As New List(Of Shape)
    Dim kagit14dogrulistesi As New List(Of Shape)
    Dim kagit15dogrulistesi As New List(Of Shape)
    Dim kagit16dogrulistesi As New List(Of Shape)
    Dim kagit17dogrulistesi As New List(Of Shape)
    Dim kagit18dogrulistesi As New List(Of Shape)
    Dim kagit19dogrulistesi As New List(Of Shape)
    Dim kagit20dogrulistesi As New List(Of Shape)
    ''' <summary>
    ''' Strokes saved per page by sayfayiyedekle, holding the same Stroke objects that were on the
    ''' surface.
    ''' </summary>
    Dim kagit0silgilistesi As New StrokeCollection
    Dim kagit1silgilistesi As New StrokeCollection
    Dim kagit2silgilistesi As New StrokeCollection
    Dim kagit3silgilistesi As New StrokeCollection
    Dim kagit4silgilistesi As New StrokeCollection
    Dim kagit5silgilistesi As New StrokeCollection
    Dim kagit6silgilistesi As New StrokeCollection
    Dim kagit7silgilistesi As New StrokeCollection
    Dim kagit8silgilistesi As New StrokeCollection
    Dim kagit9silgilistesi As New StrokeCollection
    Dim kagit10silgilistesi As New StrokeCollection
    Dim kagit11silgilistesi As New StrokeCollection
    Dim kagit12silgilistesi As New StrokeCollection
    Dim kagit13silgilistesi As New StrokeCollection
    Dim kagit14silgilistesi As New StrokeCollection
    Dim kagit15silgilistesi As New StrokeCollection
    Dim kagit16silgilistesi As New StrokeCollection
    Dim kagit17silgilistesi As New StrokeCollection
    Dim kagit18silgilistesi As New StrokeCollection
    Dim kagit19silgilistesi As New StrokeCollection
    Dim kagit20silgilistesi As New StrokeCollection
    ''' <summary>
    ''' Numbered 1 to 20 with no page 0 entry, unlike the per-page lists.
    ''' </summary>
    Dim resimsize1 As Drawing.Point
    Dim resimsize2 As Drawing.Point
    Dim resimsize3 As Drawing.Point
    Dim resimsize4 As Drawing.Point
    Dim resimsize5 As Drawing.Point
    Dim resimsize6 As Drawing.Point
    Dim resimsize7 As Drawing.Point
    Dim resimsize8 As Drawing.Point
    Dim resimsize9 As Drawing.Point
    Dim resimsize10 As Drawing.Point
    Dim resimsize11 As Drawing.Point
    Dim resimsize12 As Drawing.Point
    Dim resimsize13 As Drawing.Point
    Dim resimsize14 As Drawing.Point
    Dim resimsize15 As Drawing.Point
    Dim resimsize16 As Drawing.Point
    Dim resimsize17 As Drawing.Point
    Dim resimsize18 As Drawing.Point
    Dim resimsize19 As Drawing.Point
    Dim resimsize20 As Drawing.Point
    Dim resim1 As ImageSource
    Dim resim2 As ImageSource
    Dim resim3 As ImageSource
    Dim resim4 As ImageSource
    Dim resim5 As ImageSource
    Dim resim6 As ImageSource
    Dim resim7 As ImageSource
    Dim resim8 As ImageSource
    Dim resim9 As ImageSource
    Dim resim10 As ImageSource
    Dim resim11 As ImageSource
    Dim resim12 As ImageSource
    Dim resim13 As ImageSource
    Dim resim14 As ImageSource
    Dim resim15 As ImageSource
    Dim resim16 As ImageSource
    Dim resim17 As ImageSource
    Dim resim18 As ImageSource
    Dim resim19 As ImageSource
    Dim resim20 As ImageSource
    Dim programinyolu As String = IO.Path.GetDirectoryName(System.Reflection.Assembly.GetEntryAssembly.Location)
    ''' <summary>
    ''' The Cursor constructor reads the file while the window is being built, so a missing or
    ''' unreadable file makes construction fail. Windows accepts the mixed / and \ separators.
    ''' </summary>
    Dim kalemimleci As New Cursor(programinyolu + "/veriler\kalem3.cur")
    ''' <summary>
    ''' sayfayiyedekle removes this Frame from the drawing surface's children before saving a page,
    ''' since it is not a Shape.
    ''' </summary>
    Dim katman As New Frame
    ''' <summary>
    ''' Twenty slots, indexes 0 to 19, each Nothing until assigned.
    ''' </summary>
    Dim cevaplar(19) As String

    Public Sub New()
        InitializeComponent()
    End Sub
End Class
