Imports System.Text.RegularExpressions

''' <summary>
''' Each error becomes one ListView1 row with four cells (code, description, suggestion, location),
''' and both AddLine overloads build that row through AddErrorRow.
''' </summary>
Public Class ErrorsFromHMRC

    '''<param name="HMRCError">An error line passed as plain text.</param>
    Public Sub AddLine(ByVal HMRCError As String)
        ' Nothing becomes an empty string, so Trim and the regex matches never receive Nothing.
        Dim messageText As String = If(HMRCError, String.Empty).Trim()
        Dim errorNumber As String = String.Empty

        ' Strip the supported code prefix/suffix forms before presenting the
        ' description so the user sees the actual HMRC wording in one column
        ' and the numeric code in its own column.
        Dim suffixMatch As Match = CodeSuffix.Match(messageText)

        ' The suffix form is tried first, and the prefix form only when it fails. For example,
        ' "Invalid date HMRC error code: 1234" yields code "1234" and text "Invalid date".
        If suffixMatch.Success Then
            errorNumber = suffixMatch.Groups("number").Value
            messageText = messageText.Substring(0, suffixMatch.Index).Trim()
        Else
            Dim prefixMatch As Match = CodePrefix.Match(messageText)

            If prefixMatch.Success Then
                errorNumber = prefixMatch.Groups("number").Value
                ' CodePrefix is anchored with \A, so the match always starts at 0 and its length
                ' is exactly the text to drop. For example, "Error code: 12345: Missing field"
                ' yields "12345" and "Missing field".
                messageText = messageText.Substring(prefixMatch.Length).Trim()
            End If
        End If

        ' Plain-text lines carry no location, so the location cell and the suggestion's section
        ' note stay empty.
        AddErrorRow(errorNumber, messageText, String.Empty)
    End Sub

    '''<param name="HMRCError">A structured HMRC error returned by the API layer.</param>
    Public Sub AddLine(ByVal HMRCError As HMRCError)
        If HMRCError Is Nothing Then
            AddErrorRow(String.Empty, String.Empty, String.Empty)
            Return
        End If

        ' A code of zero or below leaves the code cell blank instead of showing "0".
        Dim errorNumber As String = If(HMRCError.Number > 0,
                                       HMRCError.Number.ToString(Globalization.CultureInfo.InvariantCulture),
                                       String.Empty)

        AddErrorRow(errorNumber, HMRCError.Text, HMRCError.Location)
    End Sub

    Private Sub AddErrorRow(ByVal number As String, ByVal description As String, ByVal location As String)
        ' The placeholder also ensures that the facet check and SuggestedAction never see an empty
        ' or whitespace description.
        Dim displayedDescription As String = If(String.IsNullOrWhiteSpace(description),
                                               "HMRC returned an error without a description.",
                                               description)

        ' Any description containing "facet-valid", in any letter case, is dropped and produces no
        ' row at all.
        If displayedDescription.IndexOf("facet-valid", StringComparison.OrdinalIgnoreCase) >= 0 Then
            Return
        End If

        Dim suggestion As String = SuggestedAction(displayedDescription)

        If Not String.IsNullOrWhiteSpace(location) Then
            ' TrimStart strips the leading space left when no suggestion matched, so the cell
            ' starts with "HMRC identified".
            suggestion = (suggestion & " HMRC identified the following section: " & location).TrimStart()
        End If

        Dim item As New ListViewItem(number)
        item.SubItems.Add(displayedDescription)
        item.SubItems.Add(suggestion)
        item.SubItems.Add(If(location, String.Empty))
        ListView1.Items.Add(item)
    End Sub

    ''' <summary>
    ''' Checks run in order and the first match wins. All are case-sensitive except the AOref check,
    ''' and an empty string comes back when nothing matches.
    ''' </summary>
    Private Shared Function SuggestedAction(ByVal message As String) As String
        Dim response As String

        If message.Contains("element 'NINO' is not valid") Then
            response = "Review the National Insurance number on the subcontractor record."
        ElseIf message.Contains("element 'VerificationNumber' is not valid") Then
            response = "Check the verification number against the subcontractor’s HMRC verification result."
        ElseIf message.Contains("Entry required as Nil Return not set to yesEmployment Status Declaration") Then
            response = "Review the employment status declaration for this return."
        ElseIf message.Contains("Entry requiredSubcontractor UTR") Then
            response = "Check the subcontractor record for a missing UTR."
        ElseIf message.IndexOf("AOref", StringComparison.OrdinalIgnoreCase) >= 0 Then
            response = "Check the Accounts Office reference in the contractor’s filing settings."
        ElseIf message.Contains("The VAT Period you have") Then
            response = "Check the VAT period shown in the return."
        Else
            response = ""
        End If

        Return response
    End Function

    ''' <summary>
    ''' A prefix needs a 4 to 6 digit code and a colon at the very start, optionally after "HMRC
    ''' error code". The suffix accepts 1 to 9 digits at the very end.
    ''' </summary>
    Private Shared ReadOnly CodePrefix As New Regex("\A(?:(?:HMRC\s+)?error(?:\s+code)?\s*[:#]?\s*)?(?<number>[0-9]{4,6})\s*:\s*", RegexOptions.IgnoreCase Or RegexOptions.CultureInvariant)
    Private Shared ReadOnly CodeSuffix As New Regex("\s+HMRC\s+error\s+code\s*:\s*(?<number>[0-9]{1,9})\s*\z", RegexOptions.IgnoreCase Or RegexOptions.CultureInvariant)

End Class
