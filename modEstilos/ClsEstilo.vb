''' <summary>
''' Applies the session's style to a form; its controls inherit it.
''' </summary>
Public Class ClsEstilo
    Public Shared Sub AplicarEstilo(frm As Form, sesion As ClsVariablesSesion)
        frm.BackColor = sesion.ColorFondo
        frm.Font = sesion.Fuente
    End Sub
End Class
