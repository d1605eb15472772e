''' <summary>
''' Declared in modulo (fauto) and not opened by any code yet.
''' </summary>
Friend Class frmAuto
    Inherits System.Windows.Forms.Form
End Class
