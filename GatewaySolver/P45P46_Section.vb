''' <summary>
''' A read-only grid panel with the same designer-defined layout as P11D_Section.
''' </summary>
Public Class P45P46_Section

End Class
