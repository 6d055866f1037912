Public Class ClsMain
    ''' <summary>
    ''' Start of the program: takes the connection string of App.config into the session and runs
    ''' the settlement screen.
    ''' </summary>
    Public Shared Sub Main()
        Application.EnableVisualStyles()
        modEntities.ClsVariablesSesion.Instancia.CadenaConexion = ConfigurationManager.ConnectionStrings("rendiciones").ConnectionString
        Application.Run(New FrmRendiciones)
    End Sub

    Public Shared ReadOnly Property FechaHoy As Date
        Get
            Return Date.Today
        End Get
    End Property
End Class
