' Lets the user pick a school cycle and runs a student-status update for it on a background
' thread, adding one grid row per student as progress arrives. The constructor builds the facade
' from the connection string and faculty. Load sets up the grid, fills the cycle list with the
' current and previous cycles, and subscribes to the facade's progress event. The update button
' starts the BackgroundWorker, whose DoWork calls the facade with the chosen cycle. Progress
' callbacks are marshalled to the UI thread, and ManejoControles recomputes the button and combo
' states after each change.
Imports System.ComponentModel
Imports Actualiza_Inscritos.EstatusAlumnosFacade

Public Class FActualizar

    Private ReadOnly Property _connectionString As String

    Private ReadOnly Property _facultad As String

    Private ReadOnly Property _estatusAlumnosFacade As EstatusAlumnosFacade

    ''' <summary>
    ''' Set only when the user commits a combo selection, and read later by DoWork on the worker
    ''' thread.
    ''' </summary>
    Private Property _cicloEscolar As Calcular_Ciclo_Periodo.CicloEscolar

    ''' <summary>
    ''' Declared WithEvents so the Handles clauses below can bind DoWork and RunWorkerCompleted.
    ''' </summary>
    Private WithEvents _worker As New BackgroundWorker()
    Public Sub New(connectionString As String, facultad As String)
        InitializeComponent()

        _connectionString = connectionString
        _facultad = facultad
        _estatusAlumnosFacade = New EstatusAlumnosFacade(connectionString, facultad)
    End Sub

    Private Sub FActualiza_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try
            ConfigurarGrid()

            CargarCiclosEscolares()

            _worker.WorkerSupportsCancellation = True


            ' The handler can be called from a non-UI thread, which is why OnProgresoAlumnos
            ' checks InvokeRequired before touching controls.
            AddHandler _estatusAlumnosFacade.ProgresoAlumnos, AddressOf OnProgresoAlumnos

            ManejoControles()
            ' Panel1 holds the grid and Panel2 the waiting view, so the form starts with the grid
            ' visible.
            spcResultado.Panel2Collapsed = True
            spcResultado.Panel1Collapsed = False

        Catch ex As Exception
            ' Any failure while setting up the grid, loading cycles or subscribing shows a generic
            ' message and closes the form.
            MessageBox.Show("Ocurrió un error al cargar la información.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Close()
        End Try
    End Sub


    Private Sub CargarCiclosEscolares()
        Dim ciclosEscolares As Calcular_Ciclo_Periodo.CiclosEscolaresResult = ObtenerCicloEscolarActualYAnterior()

        cbSeleccionaCiclo.Items.Clear()
        ' With SelectedIndex at -1 no item is selected, so this placeholder text shows and
        ' ManejoControles keeps the update button disabled until a cycle is chosen.
        cbSeleccionaCiclo.Text = "[seleccionar]"

        ' The cycle objects themselves are stored as items and shown through their ToString.
        ' SelectionChangeCommitted casts them back to CicloEscolar.
        cbSeleccionaCiclo.Items.Add(ciclosEscolares.CicloEscolarActual)
        cbSeleccionaCiclo.Items.Add(ciclosEscolares.CicloEscolarAnterior)

        cbSeleccionaCiclo.SelectedIndex = -1
    End Sub

    Private Sub ConfigurarGrid()
        dgvAlumnos.AutoGenerateColumns = False
        dgvAlumnos.Columns.Clear()

        dgvAlumnos.Font = New Font("Arial", 8)

        dgvAlumnos.DefaultCellStyle.WrapMode = DataGridViewTriState.True
        dgvAlumnos.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill
        dgvAlumnos.AutoSizeRowsMode = DataGridViewAutoSizeRowsMode.AllCells

        dgvAlumnos.Columns.Add(CrearColumna("numero", "Núm.", True))
        dgvAlumnos.Columns.Add(CrearColumna("clave_unica", "Clave Única", True))
        dgvAlumnos.Columns.Add(CrearColumna("nombre", "Alumno", True))
        dgvAlumnos.Columns.Add(CrearColumna("carrera", "Carrera", True))
        dgvAlumnos.Columns.Add(CrearColumna("plan", "Plan Estudios", True))
        dgvAlumnos.Columns.Add(CrearColumna("estatus_antes", "Estatus Antes", True))
        dgvAlumnos.Columns.Add(CrearColumna("estatus_ahora", "Estatus Ahora", True))
        dgvAlumnos.Columns.Add(CrearColumna("hay_error", "Error", True))
    End Sub

    ''' <summary>
    ''' Only "nombre" and "hay_error" are left-aligned and fill the remaining width. Every other
    ''' column sizes to its content and is centred.
    ''' </summary>
    Private Function CrearColumna(nombre As String, encabezado As String, visible As Boolean) As DataGridViewTextBoxColumn
        Dim col As New DataGridViewTextBoxColumn()
        Dim alignLeft As Boolean = {"hay_error", "nombre"}.Contains(nombre)

        col.Name = nombre
        col.DataPropertyName = nombre
        col.HeaderText = encabezado
        col.Visible = visible
        col.ReadOnly = True
        col.SortMode = DataGridViewColumnSortMode.NotSortable
        col.AutoSizeMode = If(alignLeft, DataGridViewAutoSizeColumnMode.Fill, DataGridViewAutoSizeColumnMode.AllCells)
        col.DefaultCellStyle.Alignment = If(alignLeft, DataGridViewContentAlignment.MiddleLeft, DataGridViewContentAlignment.MiddleCenter)
        Return col
    End Function

    Private Function ObtenerCicloEscolarActualYAnterior() As Calcular_Ciclo_Periodo.CiclosEscolaresResult
        Dim ciclosEscolaresFacade As New Calcular_Ciclo_Periodo.CiclosEscolaresFacade(_connectionString)

        ' The cycles are worked out from today's date each time the form loads.
        Return ciclosEscolaresFacade.GetCicloEscolarActualYAnterior(6, Date.Today, False)
    End Function


    ''' <summary>
    ''' Fills every column except "numero", which RowPostPaint sets. It reads alumno.Carrera.Nombre,
    ''' so Carrera must be set on each result.
    ''' </summary>
    Private Sub InsertarRenglon(alumno As AlumnoResult)
        Dim renglon As Integer = dgvAlumnos.Rows.Add()

        dgvAlumnos.Rows(renglon).Cells("clave_unica").Value = alumno.ClaveUnica
        dgvAlumnos.Rows(renglon).Cells("nombre").Value = alumno.Nombre
        dgvAlumnos.Rows(renglon).Cells("carrera").Value = alumno.Carrera.Nombre
        dgvAlumnos.Rows(renglon).Cells("plan").Value = alumno.Plan
        dgvAlumnos.Rows(renglon).Cells("estatus_antes").Value = alumno.EstatusOriginal.GetDescription()
        dgvAlumnos.Rows(renglon).Cells("estatus_ahora").Value = alumno.NuevoEstatus.GetDescription()
        dgvAlumnos.Rows(renglon).Cells("hay_error").Value = alumno.ErrorMensaje
    End Sub


    Private Sub DgvAlumnos_RowPostPaint(sender As Object, e As DataGridViewRowPostPaintEventArgs) Handles dgvAlumnos.RowPostPaint
        ' Numbering is written at paint time from the row position, so row index 0 shows 1 and row
        ' 4 shows 5.
        dgvAlumnos.Rows(e.RowIndex).Cells("numero").Value = e.RowIndex + 1
    End Sub

    Private Sub _worker_DoWork(sender As Object, e As System.ComponentModel.DoWorkEventArgs) Handles _worker.DoWork
        ' Blocks the worker thread until the facade returns. An exception thrown here reaches
        ' RunWorkerCompleted as e.Error.
        _estatusAlumnosFacade.ActualizaEstadoAlumnos(_cicloEscolar, Nothing, Nothing, Nothing, Nothing)

        ' Cancellation is signalled through the facade's flag rather than the worker's own
        ' pending-cancel flag, so it is copied into e.Cancel for RunWorkerCompleted to report.
        If _estatusAlumnosFacade.CancelRequested Then
            e.Cancel = True
        End If
    End Sub

    Private Sub OnProgresoAlumnos(progresoProceso As ProgresoProceso)
        If InvokeRequired Then
            ' Invoke is synchronous, so the worker waits until the counters and the new row are on
            ' screen before it goes on.
            Invoke(New Action(Of ProgresoProceso)(AddressOf OnProgresoAlumnos), progresoProceso)
        Else
            ' The first progress report swaps the waiting panel back to the grid. Later reports
            ' find Panel2 already collapsed and skip the swap.
            If Not spcResultado.Panel2Collapsed Then
                spcResultado.Panel2Collapsed = True
                spcResultado.Panel1Collapsed = False
            End If

            lbTotales.Text = progresoProceso.Total
            lbProcesados.Text = progresoProceso.Procesados
            lbInscritos.Text = progresoProceso.Inscritos
            lbErrores.Text = progresoProceso.Errores

            InsertarRenglon(progresoProceso.AlumnoProcesado)
        End If
    End Sub

    ''' <summary>
    ''' This runs on the UI thread once DoWork has ended. IsBusy is false by then, so
    ''' ManejoControles re-enables the combo and the update button.
    ''' </summary>
    Private Sub _worker_RunWorkerCompleted(sender As Object, e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles _worker.RunWorkerCompleted
        If e.Cancelled Then
            MessageBox.Show("El proceso fué.", "PROCESO CANCELADO", MessageBoxButtons.OK, MessageBoxIcon.Information)
        ElseIf e.Error IsNot Nothing Then
            MessageBox.Show("Error: " & e.Error.Message, "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Else
            MessageBox.Show("El proceso ha finalizado correctamente.", "PROCESO FINALIZADO", MessageBoxButtons.OK, MessageBoxIcon.Information)

        End If

        ManejoControles()
        spcResultado.Panel2Collapsed = True
        spcResultado.Panel1Collapsed = False
    End Sub

    Private Sub BtnActualizar_Click(sender As Object, e As EventArgs) Handles btnActualizar.Click
        If Not _worker.IsBusy Then
            ' The worker is started before ManejoControles so that IsBusy is already true when the
            ' control states are computed.
            _worker.RunWorkerAsync()

            ' In a SplitContainer only one panel can be collapsed, so collapsing the grid panel
            ' brings back the waiting panel until the first progress arrives. Mono does not bring
            ' the other panel back by itself, so each change here names both panels.
            spcResultado.Panel1Collapsed = True
            spcResultado.Panel2Collapsed = False

            ManejoControles()
        End If
    End Sub

    Private Sub BtnCancelar_Click(sender As Object, e As EventArgs) Handles btnCancelar.Click
        If _worker.IsBusy AndAlso MessageBox.Show("¿Desea cancelar el proceso?", "Cancelar", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes Then
            ' This only raises the facade's flag. The worker keeps running until the facade
            ' returns, and DoWork then turns the flag into a cancelled result.
            _estatusAlumnosFacade.CancelRequested = True
        End If
    End Sub

    Private Sub CbSeleccionaCiclo_SelectionChangeCommitted(sender As Object, e As EventArgs) Handles cbSeleccionaCiclo.SelectionChangeCommitted
        If cbSeleccionaCiclo.SelectedIndex > -1 Then
            _cicloEscolar = CType(cbSeleccionaCiclo.SelectedItem, Calcular_Ciclo_Periodo.CicloEscolar)
        End If

        ManejoControles()
    End Sub

    ''' <summary>
    ''' For example, when idle with a cycle chosen, update is on, cancel is off and the combo is on.
    ''' While busy, only cancel is enabled.
    ''' </summary>
    Private Sub ManejoControles()
        Dim estaOcupado As Boolean = _worker.IsBusy
        Dim cicloSeleccionado As Boolean = (cbSeleccionaCiclo.SelectedIndex > -1)

        btnActualizar.Enabled = (Not estaOcupado) AndAlso cicloSeleccionado
        btnCancelar.Enabled = estaOcupado
        cbSeleccionaCiclo.Enabled = (Not estaOcupado)
    End Sub


    ''' <summary>
    ''' Hover colours: a filled blue or red background with white text, reversed in MouseLeave.
    ''' </summary>
    Private Sub Boton_MouseMove(sender As Object, e As MouseEventArgs) Handles btnActualizar.MouseMove, btnCancelar.MouseMove
        Dim boton As Button = sender

        If boton Is btnActualizar Then
            boton.BackColor = Color.Blue
        ElseIf boton Is btnCancelar Then
            boton.BackColor = Color.Red
        End If

        boton.ForeColor = Color.White
    End Sub

    Private Sub Boton_MouseLeave(sender As Object, e As EventArgs) Handles btnActualizar.MouseLeave, btnCancelar.MouseLeave
        Dim boton As Button = sender
        ' Restores the outlined look, with a white background and blue or red text.
        boton.BackColor = Color.White

        If boton Is btnActualizar Then
            boton.ForeColor = Color.Blue
        ElseIf boton Is btnCancelar Then
            boton.ForeColor = Color.Red
        End If
    End Sub

    Private Sub cbSeleccionaCiclo_DropDown(sender As Object, e As EventArgs) Handles cbSeleccionaCiclo.DropDown
        cbSeleccionaCiclo.ForeColor = Color.Blue
        cbSeleccionaCiclo.BackColor = Color.OldLace
    End Sub

    Private Sub cbSeleccionaCiclo_DropDownClosed(sender As Object, e As EventArgs) Handles cbSeleccionaCiclo.DropDownClosed
        ' Moving focus away from the combo raises its Leave event, which resets the background to
        ' white.
        lbTitProcesados.Focus()
    End Sub
    Private Sub cbSeleccionaCiclo_Leave(sender As Object, e As EventArgs) Handles cbSeleccionaCiclo.Leave
        cbSeleccionaCiclo.BackColor = Color.White
    End Sub

    Private Sub cbSeleccionaCiclo_MouseDown(sender As Object, e As MouseEventArgs) Handles cbSeleccionaCiclo.MouseDown
        ' Gives the same highlight as opening the list, so a click also shows the combo as active.
        cbSeleccionaCiclo.ForeColor = Color.Blue
        cbSeleccionaCiclo.BackColor = Color.OldLace
    End Sub
End Class
