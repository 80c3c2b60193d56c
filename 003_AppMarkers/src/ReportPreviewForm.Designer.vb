<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ReportPreviewForm
    Inherits System.Windows.Forms.Form

    'Form reemplaza a Dispose para limpiar la lista de componentes.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Requerido por el Diseñador de Windows Forms
    Private components As System.ComponentModel.IContainer

    'NOTA: el Diseñador de Windows Forms necesita el siguiente procedimiento
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.barraHerram = New System.Windows.Forms.ToolStrip()
        Me.btGuardar = New System.Windows.Forms.ToolStripButton()
        Me.tsSep = New System.Windows.Forms.ToolStripSeparator()
        Me.btConfig = New System.Windows.Forms.ToolStripButton()
        Me.btPreview = New System.Windows.Forms.ToolStripButton()
        Me.PrintButton = New System.Windows.Forms.ToolStripButton()
        Me.ToolbarSeparator = New System.Windows.Forms.ToolStripSeparator()
        Me.btSalir = New System.Windows.Forms.ToolStripButton()
        Me.wbInforme = New System.Windows.Forms.WebBrowser()
        Me.barraHerram.SuspendLayout()
        Me.SuspendLayout()
        '
        'barraHerram
        '
        Me.barraHerram.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.btGuardar, Me.tsSep, Me.btConfig, Me.btPreview, Me.PrintButton, Me.ToolbarSeparator, Me.btSalir})
        Me.barraHerram.Name = "barraHerram"
        '
        'btGuardar
        '
        Me.btGuardar.Name = "btGuardar"
        Me.btGuardar.Text = "Guardar"
        '
        'btConfig
        '
        Me.btConfig.Name = "btConfig"
        Me.btConfig.Text = "Configurar página"
        '
        'btPreview
        '
        Me.btPreview.Name = "btPreview"
        Me.btPreview.Text = "Vista preliminar"
        '
        'PrintButton
        '
        Me.PrintButton.Name = "PrintButton"
        Me.PrintButton.Text = "Imprimir"
        '
        'btSalir
        '
        Me.btSalir.Name = "btSalir"
        Me.btSalir.Text = "Salir"
        '
        'wbInforme
        '
        Me.wbInforme.Dock = System.Windows.Forms.DockStyle.Fill
        Me.wbInforme.Name = "wbInforme"
        '
        'ReportPreviewForm
        '
        Me.ClientSize = New System.Drawing.Size(800, 600)
        Me.Controls.Add(Me.wbInforme)
        Me.Controls.Add(Me.barraHerram)
        Me.Name = "ReportPreviewForm"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Informe"
        Me.barraHerram.ResumeLayout(False)
        Me.barraHerram.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub
    Friend WithEvents PrintButton As System.Windows.Forms.ToolStripButton
    Private WithEvents wbInforme As System.Windows.Forms.WebBrowser
    Private WithEvents btGuardar As System.Windows.Forms.ToolStripButton
    Private WithEvents tsSep As System.Windows.Forms.ToolStripSeparator
    Private WithEvents btConfig As System.Windows.Forms.ToolStripButton
    Private WithEvents btPreview As System.Windows.Forms.ToolStripButton
    Private WithEvents barraHerram As System.Windows.Forms.ToolStrip
    Friend WithEvents btSalir As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolbarSeparator As System.Windows.Forms.ToolStripSeparator
End Class
