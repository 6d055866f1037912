' The forms share one display: the tests run one at a time.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

Public Class PruebaInicio
    <Fact>
    Public Sub ElFormularioTomaElColorDeLaSesionYNoDejaConfirmar()
        ClsVariablesSesion.Instancia.ColorFondo = Color.LightSteelBlue
        Using frm As New FrmRendiciones
            frm.Show()
            Application.DoEvents()

            Assert.Equal(Color.LightSteelBlue, frm.BackColor)
            Assert.False(frm.Controls("btnConfirmar").Enabled)
        End Using
    End Sub
End Class
