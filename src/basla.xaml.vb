' On load, this window opens a DrawingWindow and hides itself, while a nested class keeps
' process-wide flags and a width value.
Imports System.Net
Imports System.Windows

Partial Public Class basla

    Dim web2 As New WebClient()

    Public Sub New()
        InitializeComponent()
    End Sub
    ''' <summary>
    ''' The fields are Shared, so every window reads and writes the same values.
    ''' </summary>
    Public Class geneldegiskenler
        Public Shared resimekleniyor As Boolean = False
        Public Shared arkasayfadaresimtiklandi As Boolean = False
        Public Shared onsayafayacizimyapiliyor As Boolean = False
        Public Shared sayfagenisligi As Double = 1
    End Class

    Private Sub Window_Loaded(sender As Object, e As RoutedEventArgs)
        Dim mainWindow As New DrawingWindow
        mainWindow.Name = "zalvera3"
        mainWindow.Show()
        Me.Hide()
    End Sub
End Class
