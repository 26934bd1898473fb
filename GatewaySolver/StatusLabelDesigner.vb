Imports System.ComponentModel
Imports System.ComponentModel.Design

''' <summary>
''' Design-time designer for StatusLabel. It passes selection changes to the control so the selected
''' StatusItem is framed, and lets clicks on a row reach the control, whose OnMouseDown selects that
''' item. It is not used at run time.
''' </summary>
Friend Class StatusLabelDesigner
    Inherits System.Windows.Forms.Design.ControlDesigner

    Private WithEvents selection As ISelectionService

    Public Overrides Sub Initialize(ByVal component As IComponent)
        MyBase.Initialize(component)
        selection = CType(GetService(GetType(ISelectionService)), ISelectionService)
    End Sub

    Private Sub selection_SelectionChanged(ByVal sender As Object, ByVal e As EventArgs) Handles selection.SelectionChanged
        CType(Control, StatusLabel).OnSelectionChanged()
    End Sub

    Protected Overrides Function GetHitTest(ByVal point As Point) As Boolean
        Dim local As Point = Control.PointToClient(point)
        Return CType(Control, StatusLabel).Items.Cast(Of StatusItem)().Any(Function(item) item.Bounds.Contains(local))
    End Function

    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Clearing the WithEvents field unhooks SelectionChanged.
        If disposing Then selection = Nothing
        MyBase.Dispose(disposing)
    End Sub

End Class
