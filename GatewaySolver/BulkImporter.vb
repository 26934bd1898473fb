''' <summary>
''' Shows import progress as timestamped rows in lvwProgress, colours rows by keyword and passes
''' each message to LogThis. The two dump buttons rebuild plain text only from those list rows: the
''' item text is the time and sub-item 1 is the message. Ticking either option check box saves the
''' settings, and on load the form scales itself to the screen DPI.
''' </summary>
Public Class BulkImporter

    ''' <summary>Adds a line to the bulk import display, as well as to the log file</summary>
    ''' <param name="Text">The message to display in the GUI and write to the file</param>
    ''' <remarks></remarks>
    Public Sub LogLineToScreenAndFile(ByVal Text As String)

        Dim newItem As ListViewItem

        'Log to screen
        newItem = New ListViewItem(Now)

        ' Sub-item 1 holds the message; the item text holds Now as a string.
        newItem.SubItems.Add(Text)

        'Highlight any error messages
        If Text.ToUpper.Contains("ERROR") Then

            ' ERROR is tested first, so a message containing both keywords turns red; ToUpper
            ' makes the match ignore case.
            newItem.ForeColor = Color.Red
            newItem.SubItems(1).ForeColor = Color.Red

        ElseIf Text.ToUpper.Contains("SUCCES") Then

            ' SUCCES matches both SUCCESS and SUCCESSFUL.
            newItem.ForeColor = Color.Green
            newItem.SubItems(1).ForeColor = Color.Green

        End If

        'Push out the message to the GUI:
        lvwProgress.Items.Add(newItem)
        newItem = Nothing

        'Ensure that the item is visible:
        lvwProgress.Items(lvwProgress.Items.Count - 1).EnsureVisible()

        ' LogThis gets the raw message, without the timestamp shown in the list.
        LogThis(Text)

    End Sub

    Private Sub btnDumpLogToFile_Click(sender As Object, e As EventArgs) Handles btnDumpLogToFile.Click

        Dim fileContents As String = "Time" & vbTab & vbTab & "Message" & vbCrLf & vbCrLf
        Dim thisItem As ListViewItem

        Using toDisplay As New QuabeLio.TextDisplayer

            For Each thisItem In lvwProgress.Items
                ' Each row becomes the time and the message, separated by two tabs.
                fileContents &= thisItem.Text & vbTab & vbTab & thisItem.SubItems(1).Text & vbCrLf
            Next

            'Display the results to the user:
            toDisplay.DisplayText = fileContents
            toDisplay.ShowDialog()

        End Using


    End Sub

    Private Sub btnDumpErrorsToFile_Click(sender As Object, e As EventArgs) Handles btnDumpErrorsToFile.Click

        Dim fileContents As String = "Log entries containing the keyword: 'ERROR'. For more detail, export the full log and search through it manually" & vbCrLf & vbCrLf
        fileContents &= "Date" & vbTab & "Error"
        Dim currentItem As ListViewItem

        For Each currentItem In lvwProgress.Items
            ' Same case-insensitive ERROR test as LogLineToScreenAndFile, so this dump lists
            ' exactly the rows shown in red.
            If currentItem.SubItems(1).Text.ToUpper.Contains("ERROR") Then
                fileContents &= vbCrLf & currentItem.Text & vbTab & currentItem.SubItems(1).Text
            End If
        Next

        Using toDisplay As New QuabeLio.TextDisplayer

            'Display the results to the user:
            toDisplay.DisplayText = fileContents
            toDisplay.ShowDialog()

        End Using
    End Sub

    Private Sub chkBasicLogging_CheckedChanged(sender As Object, e As EventArgs) Handles chkBasicLogging.CheckedChanged
        My.Settings.Save()
    End Sub

    Private Sub chkUnattendedOperation_CheckedChanged(sender As Object, e As EventArgs) Handles chkUnattendedOperation.CheckedChanged
        My.Settings.Save()
    End Sub

    Private Sub BulkImporter_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Using g As Graphics = CreateGraphics()
            ' At 144 DPI the factor is 144 / 96 = 1.5, so all controls grow by half.
            Scale(g.DpiX / 96.0F)
        End Using
    End Sub

End Class
