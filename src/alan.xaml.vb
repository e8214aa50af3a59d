Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Shapes

Partial Public Class DrawingWindow
    Inherits Window
    Implements System.Windows.Markup.IComponentConnector

    ''' <summary>
    ''' Area Control.
    ''' </summary>
    Friend WithEvents Area As DrawingWindow
    ''' <summary>
    ''' PageButton11 Control.
    ''' </summary>
    Friend WithEvents PageButton11 As Button
    ''' <summary>
    ''' PageButton5 Control.
    ''' </summary>
    Friend WithEvents PageButton5 As Button
    ''' <summary>
    ''' PageButton12 Control.
    ''' </summary>
    Friend WithEvents PageButton12 As Button
    ''' <summary>
    ''' PageButton6 Control.
    ''' </summary>
    Friend WithEvents PageButton6 As Button
    ''' <summary>
    ''' PageButton13 Control.
    ''' </summary>
    Friend WithEvents PageButton13 As Button
    ''' <summary>
    ''' PageButton7 Control.
    ''' </summary>
    Friend WithEvents PageButton7 As Button
    ''' <summary>
    ''' PageButton14 Control.
    ''' </summary>
    Friend WithEvents PageButton14 As Button
    ''' <summary>
    ''' PageButton15 Control.
    ''' </summary>
    Friend WithEvents PageButton15 As Button
    ''' <summary>
    ''' PageButton16 Control.
    ''' </summary>
    Friend WithEvents PageButton16 As Button
    ''' <summary>
    ''' PageButton17 Control.
    ''' </summary>
    Friend WithEvents PageButton17 As Button
    ''' <summary>
    ''' PageButton18 Control.
    ''' </summary>
    Friend WithEvents PageButton18 As Button
    ''' <summary>
    ''' PageButton19 Control.
    ''' </summary>
    Friend WithEvents PageButton19 As Button
    ''' <summary>
    ''' PageButton20 Control.
    ''' </summary>
    Friend WithEvents PageButton20 As Button
    ''' <summary>
    ''' gerisayfa Control.
    ''' </summary>
    Friend WithEvents gerisayfa As Image
    ''' <summary>
    ''' ilerisayfa Control.
    ''' </summary>
    Friend WithEvents ilerisayfa As Image
    ''' <summary>
    ''' SizeCanvas Control.
    ''' </summary>
    Friend WithEvents SizeCanvas As Canvas
    ''' <summary>
    ''' sekizr1 Control.
    ''' </summary>
    Friend WithEvents sekizr1 As Rectangle
    ''' <summary>
    ''' sekiz1 Control.
    ''' </summary>
    Friend WithEvents sekiz1 As Ellipse
    ''' <summary>
    ''' dörtr1 Control.
    ''' </summary>
    Friend WithEvents dörtr1 As Rectangle
    ''' <summary>
    ''' ikir1 Control.
    ''' </summary>
    Friend WithEvents ikir1 As Rectangle
    ''' <summary>
    ''' birr1 Control.
    ''' </summary>
    Friend WithEvents birr1 As Rectangle
    ''' <summary>
    ''' sifirr1 Control.
    ''' </summary>
    Friend WithEvents sifirr1 As Rectangle
    ''' <summary>
    ''' dört1 Control.
    ''' </summary>
    Friend WithEvents dört1 As Ellipse
    ''' <summary>
    ''' TwoSizeEllipse Control.
    ''' </summary>
    Friend WithEvents TwoSizeEllipse As Ellipse
    ''' <summary>
    ''' OneSizeEllipse Control.
    ''' </summary>
    Friend WithEvents OneSizeEllipse As Ellipse
    ''' <summary>
    ''' sifir1 Control.
    ''' </summary>
    Friend WithEvents sifir1 As Ellipse
    ''' <summary>
    ''' normal Control.
    ''' </summary>
    Friend WithEvents normal As Button
    ''' <summary>
    ''' kesik Control.
    ''' </summary>
    Friend WithEvents kesik As Button
    ''' <summary>
    ''' kesik2 Control.
    ''' </summary>
    Friend WithEvents kesik2 As Button
    ''' <summary>
    ''' kalemayarlari Control.
    ''' </summary>
    Friend WithEvents kalemayarlari As Button
    ''' <summary>
    ''' elipsac Control.
    ''' </summary>
    Friend WithEvents elipsac As Ellipse
    ''' <summary>
    ''' panelac Control.
    ''' </summary>
    Friend WithEvents panelac As Image
    ''' <summary>
    ''' TextLabel Control.
    ''' </summary>
    Friend WithEvents TextLabel As TextBlock
    ''' <summary>
    ''' ClosePanelImage Control.
    ''' </summary>
    Friend WithEvents ClosePanelImage As Image
    ''' <summary>
    ''' alintiyabasla Control.
    ''' </summary>
    Friend WithEvents alintiyabasla As Button
    ''' <summary>
    ''' cubugugoster Control.
    ''' </summary>
    Friend WithEvents cubugugoster As Button
    ''' <summary>
    ''' BuyButton Control.
    ''' </summary>
    Friend WithEvents BuyButton As Button
    ''' <summary>
    ''' InitializeComponent checks this flag first, so the layout is loaded only once and any later
    ''' call returns early. The flag is set before LoadComponent runs, so if loading throws, a later
    ''' call still returns early and does not try to load the layout again.
    ''' </summary>
    Private _contentLoaded As Boolean

    ''' <summary>
    ''' InitializeComponent
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("PresentationBuildTasks", "4.0.0.0")>  _
    Public Sub InitializeComponent() Implements System.Windows.Markup.IComponentConnector.InitializeComponent
        If _contentLoaded Then
            Return
        End If
        _contentLoaded = true
        Dim resourceLocater As System.Uri = New System.Uri("/ZalveRa Kalem;component/alan.xaml", System.UriKind.Relative)
        
        #ExternalSource("..\..\alan.xaml",11)
        System.Windows.Application.LoadComponent(Me, resourceLocater)
        
        #End ExternalSource
    End Sub
End Class
