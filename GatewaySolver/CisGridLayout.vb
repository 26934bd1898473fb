Imports System.Drawing
Imports System.Windows.Forms

''' <summary>
''' Styles a data-entry grid and its group panels from the shared page palette, and widens columns
''' so headers and typical values stay readable. StyleEntryGrid lets GatewayPageStyle.StyleTable
''' restyle the grid, then puts back the header font and cell padding the grid had before. It
''' colours the panels now and again whenever system colours change. SetReadableColumnWidths only
''' ever raises minimum widths.
''' </summary>
Module CisGridLayout

    Friend Sub StyleEntryGrid(grid As DataGridView, ParamArray groups() As Global.DevComponents.DotNetBar.Controls.GroupPanel)

        ' These are captured before StyleTable runs so that the grid's own header font and cell
        ' padding survive the shared styling.
        Dim columnHeaderFont As Font = grid.ColumnHeadersDefaultCellStyle.Font
        Dim cellPadding = grid.DefaultCellStyle.Padding

        GatewayPageStyle.StyleTable(grid)
        grid.ColumnHeadersDefaultCellStyle.Font = columnHeaderFont
        grid.ColumnHeadersDefaultCellStyle.Padding = New Padding(3, 2, 3, 2)
        grid.DefaultCellStyle.Padding = cellPadding

        Dim apply As Action =
                Sub()
                    For Each group In groups
                        group.Style.BackColor = GatewayPageStyle.Surface
                        group.Style.BackColor2 = GatewayPageStyle.Surface
                        group.Style.BorderColor = GatewayPageStyle.HeaderBack
                        group.Style.TextColor = GatewayPageStyle.HeaderText
                    Next
                End Sub

        ' The handler closes over groups, so later system colour changes repaint the same panels
        ' that were passed here.
        AddHandler grid.SystemColorsChanged, Sub() apply.Invoke()
        apply.Invoke()
    End Sub

    Friend Sub SetReadableColumnWidths(grid As DataGridView)

        Dim headerFont = If(grid.ColumnHeadersDefaultCellStyle.Font, grid.Font)

        For Each column As DataGridViewColumn In grid.Columns

            ' The width of "00" in the header font is added as a gap to every computed width.
            Dim spaceWidth = TextRenderer.MeasureText("00", headerFont).Width
            ' Headers may wrap at spaces, so only the widest single word has to fit; a header like
            ' "Tax Reference" is sized by "Reference".
            Dim longestWord = CInt(column.HeaderText.Split(" "c).Max(Function(word) TextRenderer.MeasureText(word, headerFont).Width))
            Dim width = longestWord + spaceWidth

            If TypeOf column Is DataGridViewTextBoxColumn Then
                ' Text columns also fit at least ten digits in the cell font.
                width = Math.Max(width, TextRenderer.MeasureText("0000000000", grid.Font).Width + spaceWidth)
            End If
            If column.Name = "TradingName" Then
                width = Math.Max(width, TextRenderer.MeasureText("Example Trading Company Limited", grid.Font).Width + spaceWidth)
            End If

            ' Math.Max keeps any larger minimum set elsewhere.
            column.MinimumWidth = Math.Max(column.MinimumWidth, width)

        Next
    End Sub

End Module
