<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FActualizar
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
    'Se puede modificar usando el Diseñador de Windows Forms.  
    'No lo modifique con el editor de código.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.btnActualizar = New System.Windows.Forms.Button()
        Me.lbTotales = New System.Windows.Forms.Label()
        Me.lbProcesados = New System.Windows.Forms.Label()
        Me.lbTitProcesados = New System.Windows.Forms.Label()
        Me.lbTitInscritos = New System.Windows.Forms.Label()
        Me.lbInscritos = New System.Windows.Forms.Label()
        Me.lbTitTotales = New System.Windows.Forms.Label()
        Me.btnCancelar = New System.Windows.Forms.Button()
        Me.lbTitCiclos = New System.Windows.Forms.Label()
        Me.cbSeleccionaCiclo = New System.Windows.Forms.ComboBox()
        Me.tlpIinformacion = New System.Windows.Forms.TableLayoutPanel()
        Me.dgvAlumnos = New System.Windows.Forms.DataGridView()
        Me.tlpBotones = New System.Windows.Forms.TableLayoutPanel()
        Me.tlpPrincipal = New System.Windows.Forms.TableLayoutPanel()
        Me.spcResultado = New System.Windows.Forms.SplitContainer()
        Me.tlpCarga = New System.Windows.Forms.TableLayoutPanel()
        Me.lbEspera = New System.Windows.Forms.Label()
        Me.pbxCarga = New System.Windows.Forms.PictureBox()
        Me.lbTitErrores = New System.Windows.Forms.Label()
        Me.lbErrores = New System.Windows.Forms.Label()
        Me.tlpIinformacion.SuspendLayout()
        CType(Me.dgvAlumnos, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tlpBotones.SuspendLayout()
        Me.tlpPrincipal.SuspendLayout()
        Me.spcResultado.Panel1.SuspendLayout()
        Me.spcResultado.Panel2.SuspendLayout()
        Me.spcResultado.SuspendLayout()
        Me.tlpCarga.SuspendLayout()
        CType(Me.pbxCarga, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'btnActualizar
        '
        Me.btnActualizar.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.btnActualizar.BackColor = System.Drawing.Color.White
        Me.btnActualizar.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnActualizar.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnActualizar.ForeColor = System.Drawing.Color.Blue
        Me.btnActualizar.Location = New System.Drawing.Point(11, 6)
        Me.btnActualizar.Name = "btnActualizar"
        Me.btnActualizar.Size = New System.Drawing.Size(101, 26)
        Me.btnActualizar.TabIndex = 0
        Me.btnActualizar.Text = "Actualizar Estatus"
        Me.btnActualizar.UseVisualStyleBackColor = False
        '
        'lbTotales
        '
        Me.lbTotales.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.lbTotales.BackColor = System.Drawing.Color.White
        Me.lbTotales.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lbTotales.Font = New System.Drawing.Font("Arial", 9.5!)
        Me.lbTotales.Location = New System.Drawing.Point(519, 4)
        Me.lbTotales.Name = "lbTotales"
        Me.lbTotales.Size = New System.Drawing.Size(65, 23)
        Me.lbTotales.TabIndex = 0
        Me.lbTotales.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lbProcesados
        '
        Me.lbProcesados.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.lbProcesados.BackColor = System.Drawing.Color.White
        Me.lbProcesados.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lbProcesados.Font = New System.Drawing.Font("Arial", 9.5!)
        Me.lbProcesados.Location = New System.Drawing.Point(371, 4)
        Me.lbProcesados.Name = "lbProcesados"
        Me.lbProcesados.Size = New System.Drawing.Size(55, 23)
        Me.lbProcesados.TabIndex = 0
        Me.lbProcesados.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lbTitProcesados
        '
        Me.lbTitProcesados.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.lbTitProcesados.AutoSize = True
        Me.lbTitProcesados.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbTitProcesados.Location = New System.Drawing.Point(285, 8)
        Me.lbTitProcesados.Name = "lbTitProcesados"
        Me.lbTitProcesados.Size = New System.Drawing.Size(80, 14)
        Me.lbTitProcesados.TabIndex = 2
        Me.lbTitProcesados.Text = "Procesados"
        '
        'lbTitInscritos
        '
        Me.lbTitInscritos.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.lbTitInscritos.AutoSize = True
        Me.lbTitInscritos.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbTitInscritos.Location = New System.Drawing.Point(609, 8)
        Me.lbTitInscritos.Name = "lbTitInscritos"
        Me.lbTitInscritos.Size = New System.Drawing.Size(61, 14)
        Me.lbTitInscritos.TabIndex = 2
        Me.lbTitInscritos.Text = "Inscritos"
        '
        'lbInscritos
        '
        Me.lbInscritos.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.lbInscritos.BackColor = System.Drawing.Color.White
        Me.lbInscritos.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lbInscritos.Font = New System.Drawing.Font("Arial", 9.5!)
        Me.lbInscritos.Location = New System.Drawing.Point(676, 4)
        Me.lbInscritos.Name = "lbInscritos"
        Me.lbInscritos.Padding = New System.Windows.Forms.Padding(5, 0, 0, 0)
        Me.lbInscritos.Size = New System.Drawing.Size(59, 23)
        Me.lbInscritos.TabIndex = 0
        '
        'lbTitTotales
        '
        Me.lbTitTotales.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.lbTitTotales.AutoSize = True
        Me.lbTitTotales.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbTitTotales.Location = New System.Drawing.Point(461, 8)
        Me.lbTitTotales.Name = "lbTitTotales"
        Me.lbTitTotales.Size = New System.Drawing.Size(52, 14)
        Me.lbTitTotales.TabIndex = 2
        Me.lbTitTotales.Text = "Totales"
        '
        'btnCancelar
        '
        Me.btnCancelar.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.btnCancelar.BackColor = System.Drawing.Color.White
        Me.btnCancelar.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnCancelar.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnCancelar.ForeColor = System.Drawing.Color.Red
        Me.btnCancelar.Location = New System.Drawing.Point(127, 6)
        Me.btnCancelar.Name = "btnCancelar"
        Me.btnCancelar.Size = New System.Drawing.Size(101, 26)
        Me.btnCancelar.TabIndex = 0
        Me.btnCancelar.Text = "Cancelar"
        Me.btnCancelar.UseVisualStyleBackColor = False
        '
        'lbTitCiclos
        '
        Me.lbTitCiclos.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.lbTitCiclos.AutoSize = True
        Me.lbTitCiclos.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbTitCiclos.ForeColor = System.Drawing.Color.Navy
        Me.lbTitCiclos.Location = New System.Drawing.Point(3, 8)
        Me.lbTitCiclos.Name = "lbTitCiclos"
        Me.lbTitCiclos.Size = New System.Drawing.Size(96, 14)
        Me.lbTitCiclos.TabIndex = 0
        Me.lbTitCiclos.Text = "Ciclo escolar:"
        '
        'cbSeleccionaCiclo
        '
        Me.cbSeleccionaCiclo.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.cbSeleccionaCiclo.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbSeleccionaCiclo.ForeColor = System.Drawing.Color.Blue
        Me.cbSeleccionaCiclo.FormattingEnabled = True
        Me.cbSeleccionaCiclo.Location = New System.Drawing.Point(105, 4)
        Me.cbSeleccionaCiclo.Name = "cbSeleccionaCiclo"
        Me.cbSeleccionaCiclo.Size = New System.Drawing.Size(141, 23)
        Me.cbSeleccionaCiclo.TabIndex = 5
        '
        'tlpIinformacion
        '
        Me.tlpIinformacion.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tlpIinformacion.ColumnCount = 10
        Me.tlpIinformacion.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.tlpIinformacion.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 33.33333!))
        Me.tlpIinformacion.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.tlpIinformacion.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 16.66667!))
        Me.tlpIinformacion.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.tlpIinformacion.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 16.66667!))
        Me.tlpIinformacion.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.tlpIinformacion.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 16.66667!))
        Me.tlpIinformacion.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.tlpIinformacion.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 16.66667!))
        Me.tlpIinformacion.Controls.Add(Me.lbErrores, 9, 0)
        Me.tlpIinformacion.Controls.Add(Me.lbTitErrores, 8, 0)
        Me.tlpIinformacion.Controls.Add(Me.lbTitInscritos, 6, 0)
        Me.tlpIinformacion.Controls.Add(Me.lbProcesados, 3, 0)
        Me.tlpIinformacion.Controls.Add(Me.lbTitCiclos, 0, 0)
        Me.tlpIinformacion.Controls.Add(Me.cbSeleccionaCiclo, 1, 0)
        Me.tlpIinformacion.Controls.Add(Me.lbInscritos, 7, 0)
        Me.tlpIinformacion.Controls.Add(Me.lbTotales, 5, 0)
        Me.tlpIinformacion.Controls.Add(Me.lbTitProcesados, 2, 0)
        Me.tlpIinformacion.Controls.Add(Me.lbTitTotales, 4, 0)
        Me.tlpIinformacion.Location = New System.Drawing.Point(3, 3)
        Me.tlpIinformacion.Name = "tlpIinformacion"
        Me.tlpIinformacion.RowCount = 1
        Me.tlpIinformacion.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tlpIinformacion.Size = New System.Drawing.Size(913, 31)
        Me.tlpIinformacion.TabIndex = 6
        '
        'dgvAlumnos
        '
        Me.dgvAlumnos.AllowUserToAddRows = False
        Me.dgvAlumnos.AllowUserToDeleteRows = False
        Me.dgvAlumnos.BackgroundColor = System.Drawing.Color.White
        Me.dgvAlumnos.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.dgvAlumnos.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvAlumnos.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dgvAlumnos.Location = New System.Drawing.Point(0, 0)
        Me.dgvAlumnos.Name = "dgvAlumnos"
        Me.dgvAlumnos.ReadOnly = True
        Me.dgvAlumnos.RowHeadersVisible = False
        Me.dgvAlumnos.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgvAlumnos.Size = New System.Drawing.Size(545, 100)
        Me.dgvAlumnos.TabIndex = 7
        '
        'tlpBotones
        '
        Me.tlpBotones.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.tlpBotones.ColumnCount = 2
        Me.tlpBotones.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.tlpBotones.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.tlpBotones.Controls.Add(Me.btnActualizar, 0, 0)
        Me.tlpBotones.Controls.Add(Me.btnCancelar, 1, 0)
        Me.tlpBotones.Location = New System.Drawing.Point(685, 515)
        Me.tlpBotones.Name = "tlpBotones"
        Me.tlpBotones.RowCount = 1
        Me.tlpBotones.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.tlpBotones.Size = New System.Drawing.Size(231, 39)
        Me.tlpBotones.TabIndex = 8
        '
        'tlpPrincipal
        '
        Me.tlpPrincipal.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tlpPrincipal.ColumnCount = 1
        Me.tlpPrincipal.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tlpPrincipal.Controls.Add(Me.spcResultado, 0, 1)
        Me.tlpPrincipal.Controls.Add(Me.tlpIinformacion, 0, 0)
        Me.tlpPrincipal.Controls.Add(Me.tlpBotones, 0, 2)
        Me.tlpPrincipal.Location = New System.Drawing.Point(12, 12)
        Me.tlpPrincipal.Name = "tlpPrincipal"
        Me.tlpPrincipal.RowCount = 3
        Me.tlpPrincipal.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.tlpPrincipal.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tlpPrincipal.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.tlpPrincipal.Size = New System.Drawing.Size(919, 557)
        Me.tlpPrincipal.TabIndex = 9
        '
        'spcResultado
        '
        Me.spcResultado.Dock = System.Windows.Forms.DockStyle.Fill
        Me.spcResultado.Location = New System.Drawing.Point(3, 40)
        Me.spcResultado.Name = "spcResultado"
        '
        'spcResultado.Panel1
        '
        Me.spcResultado.Panel1.Controls.Add(Me.dgvAlumnos)
        Me.spcResultado.Panel1Collapsed = True
        '
        'spcResultado.Panel2
        '
        Me.spcResultado.Panel2.BackColor = System.Drawing.Color.White
        Me.spcResultado.Panel2.Controls.Add(Me.tlpCarga)
        Me.spcResultado.Size = New System.Drawing.Size(913, 469)
        Me.spcResultado.SplitterDistance = 545
        Me.spcResultado.TabIndex = 10
        '
        'tlpCarga
        '
        Me.tlpCarga.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.tlpCarga.ColumnCount = 1
        Me.tlpCarga.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tlpCarga.Controls.Add(Me.lbEspera, 0, 1)
        Me.tlpCarga.Controls.Add(Me.pbxCarga, 0, 0)
        Me.tlpCarga.Location = New System.Drawing.Point(326, 146)
        Me.tlpCarga.Name = "tlpCarga"
        Me.tlpCarga.RowCount = 2
        Me.tlpCarga.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tlpCarga.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.tlpCarga.Size = New System.Drawing.Size(261, 160)
        Me.tlpCarga.TabIndex = 1
        '
        'lbEspera
        '
        Me.lbEspera.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lbEspera.AutoSize = True
        Me.lbEspera.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbEspera.ForeColor = System.Drawing.Color.Blue
        Me.lbEspera.Location = New System.Drawing.Point(3, 118)
        Me.lbEspera.Name = "lbEspera"
        Me.lbEspera.Size = New System.Drawing.Size(255, 42)
        Me.lbEspera.TabIndex = 0
        Me.lbEspera.Text = "Estamos obteniendo la información de los alumnos. Este proceso puede tardar algun" & _
            "os minutos..."
        Me.lbEspera.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'pbxCarga
        '
        Me.pbxCarga.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pbxCarga.Image = Global.Actualiza_Inscritos.My.Resources.Resources.maker
        Me.pbxCarga.Location = New System.Drawing.Point(3, 3)
        Me.pbxCarga.Name = "pbxCarga"
        Me.pbxCarga.Size = New System.Drawing.Size(255, 112)
        Me.pbxCarga.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.pbxCarga.TabIndex = 1
        Me.pbxCarga.TabStop = False
        '
        'lbTitErrores
        '
        Me.lbTitErrores.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.lbTitErrores.AutoSize = True
        Me.lbTitErrores.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbTitErrores.Location = New System.Drawing.Point(766, 8)
        Me.lbTitErrores.Name = "lbTitErrores"
        Me.lbTitErrores.Size = New System.Drawing.Size(53, 14)
        Me.lbTitErrores.TabIndex = 10
        Me.lbTitErrores.Text = "Errores"
        '
        'lbErrores
        '
        Me.lbErrores.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.lbErrores.BackColor = System.Drawing.Color.White
        Me.lbErrores.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lbErrores.Font = New System.Drawing.Font("Arial", 9.5!)
        Me.lbErrores.Location = New System.Drawing.Point(825, 4)
        Me.lbErrores.Name = "lbErrores"
        Me.lbErrores.Padding = New System.Windows.Forms.Padding(5, 0, 0, 0)
        Me.lbErrores.Size = New System.Drawing.Size(59, 23)
        Me.lbErrores.TabIndex = 10
        '
        'FActualizar
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(214, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(231, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(943, 581)
        Me.Controls.Add(Me.tlpPrincipal)
        Me.ForeColor = System.Drawing.Color.Black
        Me.MaximizeBox = False
        Me.Name = "FActualizar"
        Me.ShowIcon = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Actualizar estatus de los alumnos"
        Me.TopMost = True
        Me.tlpIinformacion.ResumeLayout(False)
        Me.tlpIinformacion.PerformLayout()
        CType(Me.dgvAlumnos, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tlpBotones.ResumeLayout(False)
        Me.tlpPrincipal.ResumeLayout(False)
        Me.spcResultado.Panel1.ResumeLayout(False)
        Me.spcResultado.Panel2.ResumeLayout(False)
        Me.spcResultado.ResumeLayout(False)
        Me.tlpCarga.ResumeLayout(False)
        Me.tlpCarga.PerformLayout()
        CType(Me.pbxCarga, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents btnActualizar As System.Windows.Forms.Button
    Friend WithEvents lbTotales As System.Windows.Forms.Label
    Friend WithEvents lbProcesados As System.Windows.Forms.Label
    Friend WithEvents lbTitProcesados As System.Windows.Forms.Label
    Friend WithEvents lbTitInscritos As System.Windows.Forms.Label
    Friend WithEvents lbInscritos As System.Windows.Forms.Label
    Friend WithEvents lbTitTotales As System.Windows.Forms.Label
    Friend WithEvents btnCancelar As System.Windows.Forms.Button
    Friend WithEvents lbTitCiclos As System.Windows.Forms.Label
    Friend WithEvents cbSeleccionaCiclo As System.Windows.Forms.ComboBox
    Friend WithEvents tlpIinformacion As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents dgvAlumnos As System.Windows.Forms.DataGridView
    Friend WithEvents tlpBotones As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents tlpPrincipal As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents spcResultado As System.Windows.Forms.SplitContainer
    Friend WithEvents lbEspera As System.Windows.Forms.Label
    Friend WithEvents tlpCarga As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents pbxCarga As System.Windows.Forms.PictureBox
    Friend WithEvents lbErrores As System.Windows.Forms.Label
    Friend WithEvents lbTitErrores As System.Windows.Forms.Label
End Class
