''' <summary>
''' Dialog of the DXF import for correcting the imported nodes. DXF_IO only holds a field of this
''' type and never opens it, so the form has no content of its own.
''' </summary>
Public Class frmNodeCorrection
    Inherits System.Windows.Forms.Form
End Class
