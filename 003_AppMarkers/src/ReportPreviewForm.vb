Imports System.IO
Imports System.Text
Imports acar = Autodesk.AutoCAD.Runtime
Imports acap = Autodesk.AutoCAD.ApplicationServices
Imports asdk = Autodesk.AutoCAD.DatabaseServices

Public NotInheritable Class ReportPreviewForm

#Region "Ini"
    ''' <summary>
    ''' Handlers are attached here because the public constructor chains to this one, so each button
    ''' gets exactly one handler.
    ''' </summary>
    Private Sub New()

        ' Llamada necesaria para Diseñador de Windows Forms.
        InitializeComponent()

        ' Agregue cualquier inicialización después de la llamada a InitializeComponent().
        AddHandler PrintButton.Click, AddressOf PrintButton_Click
        AddHandler btGuardar.Click, AddressOf btGuardar_Click
        AddHandler btConfig.Click, AddressOf btConfig_Click
        AddHandler btPreview.Click, AddressOf btPreview_Click
        AddHandler btSalir.Click, AddressOf btSalir_Click

    End Sub

    Public Sub New(ByVal InfProyec As String)
        ' Esta llamada es requerida por el diseñador.
        Me.New()

        'Creamos el informe
        Dim rutaInforme As String = Path.Combine(Path.GetTempPath(), "informe.htm")
        ' False overwrites any report left at this fixed temp path by an earlier form.
        Using sw As New StreamWriter(rutaInforme, False, Encoding.UTF8)
            sw.Write(InfProyec)
            sw.Close()
        End Using

        'cargamos el informe
        wbInforme.Navigate(rutaInforme)
        wbInforme.ScriptErrorsSuppressed = True

        'si no es internet arreglamos las opciones no validas del menu
        If Not datosGenerales.avInternet Then
            ' Offline, only save and exit stay usable.
            btPreview.Enabled = False
            PrintButton.Enabled = False
            btConfig.Enabled = False
        End If

    End Sub
#End Region

    Private Sub btGuardar_Click(ByVal sender As Object, ByVal e As EventArgs)
        wbInforme.ShowSaveAsDialog()
    End Sub

    Private Sub btConfig_Click(ByVal sender As Object, ByVal e As EventArgs)
        wbInforme.ShowPageSetupDialog()
    End Sub

    Private Sub btPreview_Click(ByVal sender As Object, ByVal e As EventArgs)
        wbInforme.ShowPrintPreviewDialog()
    End Sub

    Private Sub PrintButton_Click(ByVal sender As Object, ByVal e As EventArgs)
        wbInforme.ShowPrintDialog()
    End Sub

    Private Sub btSalir_Click(ByVal sender As Object, ByVal e As EventArgs)
        Me.Close()
    End Sub

End Class
