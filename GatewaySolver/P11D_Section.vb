''' <summary>
''' A read-only, single-row-select grid panel whose whole layout comes from its designer partial.
''' </summary>
Public Class P11D_Section

End Class
