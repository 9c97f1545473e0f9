Imports Calcular_Ciclo_Periodo

Public Class FActualizarTests
    ''' <summary>
    ''' Jobs 1 and 2: the window opens, as Sub Main creates it, with its grid columns, the current
    ''' and the previous cycle and Actualizar Estatus disabled; picking a cycle enables it.
    ''' </summary>
    <Fact>
    Sub AbreConDosCiclosYHabilitaActualizarAlElegirUno()
        Using ventana As New FActualizar(Conexion, "015")
            ventana.Show()
            Assert.Equal(8, ventana.dgvAlumnos.Columns.Count)
            Assert.Equal(2, ventana.cbSeleccionaCiclo.Items.OfType(Of CicloEscolar)().Count())
            Assert.False(ventana.btnActualizar.Enabled)

            ventana.cbSeleccionaCiclo.SelectedIndex = 0
            GetType(ComboBox).GetMethod("OnSelectionChangeCommitted", BindingFlags.NonPublic Or BindingFlags.Instance).
                Invoke(ventana.cbSeleccionaCiclo, {EventArgs.Empty})
            Assert.True(ventana.btnActualizar.Enabled)
        End Using
    End Sub
End Class
