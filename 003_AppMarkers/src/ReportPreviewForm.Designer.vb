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
