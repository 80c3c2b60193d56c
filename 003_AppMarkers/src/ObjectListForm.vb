' Shows a message in a wait-cursor dialog and, once the form is first displayed, loads the
' drawing's dynamic block definitions with the database and transaction given to the constructor.
' It then closes itself with OK. The caller reads the sorted result through GetEntries after the
' dialog returns, and Escape closes it with Cancel instead.
Imports System.IO
Imports acad = Autodesk.AutoCAD.ApplicationServices
Imports adoInt = Autodesk.AutoCAD.Interop
Imports ep = System.IO.Path
Imports sysIO = System.IO
Imports adoWn = Autodesk.AutoCAD.Windows

Imports asdk = Autodesk.AutoCAD.DatabaseServices
Imports blqSvc = Autodesk.AutoCAD.DatabaseServices
Imports adg = Autodesk.AutoCAD.Geometry

Public NotInheritable Class ObjectListForm

#Region "variables"
    Private ReadOnly baseDatos As asdk.Database
    Private ReadOnly transaccion As asdk.Transaction
    Private listaObjetos As SortedList(Of String, BlockDefinition)

#End Region

    ''' <summary>
    ''' The public constructor chains here so that InitializeComponent runs before tbMensaje is
    ''' assigned.
    ''' </summary>
    Private Sub New()

        InitializeComponent()

        AddHandler Me.KeyDown, AddressOf KeyD
        AddHandler Me.Load, AddressOf ObjectListForm_Load
        AddHandler Me.Shown, AddressOf ObjectListForm_Shown

    End Sub

    Public Sub New(ByVal s As String, ByVal oDB As asdk.Database, ByVal tran As asdk.Transaction)
        Me.New()
        tbMensaje.Text = s

        baseDatos = oDB
        transaccion = tran

    End Sub

    Private Sub ObjectListForm_Load(ByVal sender As Object, ByVal e As EventArgs)
        Me.Cursor = Cursors.WaitCursor
    End Sub

    ''' <summary>
    ''' Muestra el mensaje, lee los bloques dinámicos del dibujo y cierra con OK.
    ''' </summary>
    Private Sub ObjectListForm_Shown(ByVal sender As Object, ByVal e As EventArgs)
        Me.Refresh()
        ' This runs in Shown rather than Load, so Refresh paints the message before the blocking
        ' load. The transaction must still be open at this point.
        listaObjetos = BlockLoader.GetBlkDyn(baseDatos, transaccion, "CYVIVEX_FICH_LANDRAW_DIN")
        Me.DialogResult = DialogResult.OK
        Me.Close()
    End Sub

    Private Sub KeyD(ByVal sender As Object, ByVal e As KeyEventArgs)
        If e.KeyCode = Keys.Escape Then
            Me.DialogResult = DialogResult.Cancel
            Me.Close()
        End If
    End Sub

    ''' <summary>
    ''' This stays Nothing until the Shown handler has run.
    ''' </summary>
    Public ReadOnly Property GetEntries() As SortedList(Of String, BlockDefinition)
        Get
            Return listaObjetos
        End Get
    End Property


End Class
