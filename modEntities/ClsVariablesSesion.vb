''' <summary>
''' The values of one run of the program.
''' </summary>
Public Class ClsVariablesSesion
    Public Shared ReadOnly Property Instancia As New ClsVariablesSesion

    Public Property CadenaConexion As String
    Public Property ColorFondo As Color = SystemColors.Control
    Public Property Fuente As Font = SystemFonts.DefaultFont
End Class
