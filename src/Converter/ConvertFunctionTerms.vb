' Rewrites a condition term string by finding its sub-terms, converting each to an upper-case
' command string and substituting it back into the original text. ConvertTerm gets the sub-terms
' from Terms2.FindTerms. It normalises each one's separators to "]-[" and splits it into parts.
' WARNING and IF wrappers are peeled off, and each remaining part list goes to CheckTermCommand,
' which dispatches on the first element to one Get method per command. Each Get method rebuilds
' fields by fixed position, and on any error it logs and yields an empty string rather than
' throwing.
Imports Siemens.Automation.Setup.RaSetup.ParameterFiles.Common
Imports Siemens.Automation.Setup.RaSetup.StaticClasses


Namespace Converter
Public Class ConvertFunctionTerms

#Region "Declarations"

    ''' <summary>
    ''' Created once in the constructor and used only by GetFileTerm, to pass the file path through
    ''' CheckForPlaceholder.
    ''' </summary>
    Private _convertFunctions As ConvertFunctions

    Public Sub New()
        _convertFunctions = New ConvertFunctions
    End Sub

#End Region

#Region "Private Methods"
    ''' <summary>
    ''' Null or empty input skips the loop and returns String.Empty, because termToReplace is only
    ''' set from term inside the If.
    ''' </summary>
    Public Function ConvertTerm(ByVal term As String) As String
        Try
            Dim ci As New Terms2
            Dim ergebnis As List(Of String)

            Dim teile As New List(Of String)
            Dim ifTermParts As New List(Of String)

            Dim termPart As String = String.Empty
            Dim retMsg As String = String.Empty
            Dim termToReplace As String = String.Empty
            Dim currentTerm As String = String.Empty
            Dim thenReplacement As String = String.Empty

            If Not String.IsNullOrEmpty(term) Then
                termToReplace = term
                ergebnis = ci.FindTerms(term)

                ' Each found item is replaced with its converted form wherever it occurs in the
                ' running result, so items are expected to be literal substrings of term.
                For Each item As String In ergebnis
                    ' The untouched text is kept because the normalisation below changes item, and
                    ' Replace must still find the original text in termToReplace.
                    currentTerm = item
                    ' Both "%%" and "]-[" act as field separators. After this step
                    ' "commandline%%x%%y" becomes "commandline]-[x]-[y", which splits into
                    ' {"commandline","x","y"} and ends up as "COMMANDLINE]-[x]-[y".
                    item = item.Replace("%%", "]-[")
                    ' This is a plain substring replace, so "TermMessage" is renamed wherever it
                    ' appears in the item, not only as a whole field.
                    item = item.Replace("TermMessage", "TermMsg")
                    teile.Clear()
                    teile.AddRange(item.Split(New String() {"]-["}, StringSplitOptions.None))

                    ' The first part is matched case-insensitively. Only "warning" and "if" are
                    ' wrappers, and every other tag is treated as a bare command.
                    Select Case teile(0).ToLowerInvariant
                        Case "warning"
                            'Remove warning tag from term
                            teile.RemoveAt(0)
                            'warning object
                            termPart = CheckTermCommand(teile)
                            'Create new part for replacement
                            termToReplace = termToReplace.Replace(currentTerm, "WARNING]-[" & termPart)

                        ' An IF item has the form If]-[condition...]-[Then]-[command..., and the
                        ' two halves are converted separately.
                        Case "if"
                            'Check if term contains a THEN in the IF statement
                            If Not item.IndexOf("]-[Then]-[", StringComparison.OrdinalIgnoreCase) = -1 Then
                                'Extract the THEN statement
                                thenReplacement = item.Substring(item.IndexOf("]-[Then]-[", StringComparison.OrdinalIgnoreCase), "]-[Then]-[".Length)
                                item = item.Replace(thenReplacement, "]-[Then]-[")

                            End If

                            ifTermParts.Clear()
                            ' If no THEN separator is present, this yields a single element.
                            ' Reading element 1 below then throws, and the outer handler returns
                            ' an empty string for the whole term.
                            ifTermParts.AddRange(item.Split(New String() {"]-[Then]-["}, StringSplitOptions.None))

                            'if condition
                            teile.Clear()
                            ' The condition half still begins with the "If" tag, which is removed
                            ' before dispatch. The THEN half starts directly with its command tag,
                            ' so nothing is removed there.
                            teile.AddRange(ifTermParts(0).Split(New String() {"]-["}, StringSplitOptions.None))
                            'Remove IF
                            teile.RemoveAt(0)
                            termPart = CheckTermCommand(teile)
                            teile.Clear()

                            'then condition
                            teile.AddRange(ifTermParts(1).Split(New String() {"]-["}, StringSplitOptions.None))
                            retMsg = CheckTermCommand(teile)
                            'Create new part for replacement
                            termToReplace = termToReplace.Replace(currentTerm, "IF]-[" & termPart & "]-[THEN]-[" & retMsg)
                        ' If the tag matches no command, CheckTermCommand returns an empty string,
                        ' so the sub-term is removed from the result.
                        Case Else
                            retMsg = CheckTermCommand(teile)

                            termToReplace = termToReplace.Replace(currentTerm, retMsg)
                    End Select

                Next

            End If

            Return termToReplace

        Catch ex As Exception
            'Log ...
            CommonFunction.PrintLogError(ex, "")
            ' Any failure in the loop discards all replacements made so far; the caller gets an
            ' empty string, not a partly converted term.
            Return String.Empty
        End Try
    End Function

    ''' <summary>
    ''' Dispatches on the lower-cased first element. The "os2" and "osif2" tags reuse the
    ''' OSEXCLUDE/OSALLOW builders with skipMui set. An unknown tag returns String.Empty. An empty
    ''' list also returns String.Empty, through the handler, which does not log.
    ''' </summary>
    Private Function CheckTermCommand(ByVal listTermItem As List(Of String)) As String
        Try
            Dim termPart As String = String.Empty

            Select Case listTermItem(0).ToLowerInvariant
                Case "registry"
                    'Registry
                    termPart = GetRegistryTerm(listTermItem)

                Case "file"
                    'Datei
                    termPart = GetFileTerm(listTermItem)

                Case "os"
                    termPart = GetOSExcludeTerm(listTermItem, False)

                Case "os2"
                    termPart = GetOSExcludeTerm(listTermItem, True)

                Case "osif"
                    termPart = GetOSAllowTerm(listTermItem, False)

                Case "osif2"
                    termPart = GetOSAllowTerm(listTermItem, True)

                Case "allowedos"
                    termPart = GetOSRange(listTermItem)

                Case "allowedoslanguages"
                    termPart = GetOSAllowLanguage(listTermItem)

                Case "allowedsupportlanguages"
                    termPart = GetOSAllowCodepage(listTermItem)

                Case "forbiddensupportlanguages"
                    termPart = GetOSForbidCodepage(listTermItem)

                Case "osarchitectur"
                    termPart = GetOSArchitectur(listTermItem)

                Case "wmihotfix"
                    termPart = GetWMIHotfix(listTermItem)

                Case "process"
                    termPart = GetProcess(listTermItem)

                Case "commandline"
                    termPart = GetCommandLine(listTermItem)

                Case "placeholder"
                    termPart = GetPlaceholder(listTermItem)
            End Select

            Return termPart

        Catch ex As Exception
            Return String.Empty
        End Try
    End Function

    ''' <summary>
    ''' Like the other builders, this reads fixed positions. A list that is too short throws an
    ''' index error, which is logged and turned into an empty string, and extra trailing elements
    ''' are ignored.
    ''' </summary>
    Private Function GetPlaceholder(ByVal list As List(Of String)) As String
        Try
            Dim parameters As String = "PLACEHOLDER" & "]-[" & list(1) & "]-[" & list(2) & "]-[" & list(3) &
                "]-[" & list(4) & "]-[" & list(5)

            Return parameters

        Catch ex As Exception
            CommonFunction.PrintLogError(ex, "")
            Return String.Empty
        End Try
    End Function

    Private Function GetCommandLine(ByVal list As List(Of String)) As String
        Try
            ' Needs at least three elements; the tag is rewritten in upper case and the two
            ' arguments are copied unchanged.
            Dim parameters As String = "COMMANDLINE" & "]-[" & list(1) & "]-[" & list(2)

            Return parameters

        Catch ex As Exception
            CommonFunction.PrintLogError(ex, "")
            Return String.Empty
        End Try
    End Function

    Private Function GetProcess(ByVal list As List(Of String)) As String
        Try
            Dim parameters As String = "PROCESS" & "]-[" & list(1) & "]-[" & list(2) &
                "]-[" & list(3)

            Return parameters

        Catch ex As Exception
            CommonFunction.PrintLogError(ex, "")
            Return String.Empty
        End Try
    End Function

    Private Function GetWMIHotfix(ByVal list As List(Of String)) As String
        Try
            Dim parameters As String = "WMIHOTFIX" & "]-[" & list(1) & "]-[" & list(2) &
                 "]-[" & list(3)

            Return parameters

        Catch ex As Exception
            CommonFunction.PrintLogError(ex, "")
            Return String.Empty
        End Try
    End Function

    Private Function GetOSArchitectur(ByVal list As List(Of String)) As String
        Try
            ' The comparison is exact and case-sensitive: only "32-Bit" gives "32Bit", and any
            ' other text, including "32-bit", gives "64Bit". IIf returns Object, which the
            ' concatenation turns back into text.
            Dim parameters As String = "OSARCHITECTUR" & "]-[" &
                                    IIf(list(1) = "32-Bit", "32Bit", "64Bit") & "]-[" & list(2)
            Return parameters

        Catch ex As Exception
            CommonFunction.PrintLogError(ex, "")
            Return String.Empty
        End Try
    End Function

    Private Function GetOSForbidCodepage(ByVal list As List(Of String)) As String
        Try
            Dim parameters As String = "OSFORBIDCODEPAGE" & "]-[" & list(1) & "]-[" & list(2)
            Return parameters

        Catch ex As Exception
            CommonFunction.PrintLogError(ex, "")
            Return String.Empty
        End Try
    End Function

    Private Function GetOSAllowLanguage(ByVal list As List(Of String)) As String
        Try
            Dim parameters As String = "OSALLOWLANGUAGE" & "]-[" & list(1) & "]-[" & list(2)
            Return parameters

        Catch ex As Exception
            CommonFunction.PrintLogError(ex, "")
            Return String.Empty
        End Try
    End Function

    Private Function GetOSAllowCodepage(ByVal list As List(Of String)) As String
        Try
            Dim parameters As String = "OSALLOWCODEPAGE" & "]-[" & list(1) & "]-[" & list(2)
            Return parameters

        Catch ex As Exception
            CommonFunction.PrintLogError(ex, "")
            Return String.Empty
        End Try
    End Function

    Private Function GetOSRange(ByVal list As List(Of String)) As String
        Try
            ' A literal "0" is inserted as a new fourth field between list(2) and list(3), so the
            ' output has one field more than the input.
            Dim parameters As String = "OSRANGE" & "]-[" & list(1) & "]-[" & list(2) & "]-[" & "0" & "]-[" & list(3)

            Return parameters

        Catch ex As Exception
            CommonFunction.PrintLogError(ex, "")
            Return String.Empty
        End Try
    End Function

    ''' <summary>
    ''' Needs at least seven elements. The element at index 2 is not copied into the output.
    ''' </summary>
    Private Function GetRegistryTerm(ByVal list As List(Of String)) As String
        Try
            ' An index 6 value of exactly "0" becomes "MustNotExist", and any other value becomes
            ' "MustExist".
            Dim registryValue As String = "REGISTRY" & "]-[" & list(1) & "]-[" & list(3) & "]-[" & list(4) &
                "]-[" & list(5) & "]-[" & IIf(list(6) = "0", "MustNotExist", "MustExist")

            ' The bitness field is always written. An index 7 value of "0" gives "32Bit", any
            ' other value gives "64Bit", and with no index 7 it defaults to "32Bit". For example,
            ' eight elements ending in "1" produce "...]-[MustExist]-[64Bit".
            If list.Count >= 8 Then
                registryValue &= "]-[" & IIf(list(7) = "0", "32Bit", "64Bit")
            Else
                registryValue &= "]-[" & "32Bit"
            End If


            ' The element at index 8 is passed through only when present; anything after it is
            ' dropped.
            If list.Count >= 9 Then
                registryValue &= "]-[" & list(8)
            End If

            Return registryValue

        Catch ex As Exception
            CommonFunction.PrintLogError(ex, "")
            Return String.Empty
        End Try
    End Function

    Private Function GetFileTerm(ByVal list As List(Of String)) As String
        Try
            ' Only the path at index 1 goes through CheckForPlaceholder. Index 5 is mapped the
            ' same way as in the registry term: "0" gives "MustNotExist", anything else
            ' "MustExist".
            Dim fileValue As String = "FILE" & "]-[" & _convertFunctions.CheckForPlaceholder(list(1)) & "]-[" & list(2) &
                "]-[" & list(3) & "]-[" & list(4) & "]-[" & IIf(list(5) = "0", "MustNotExist", "MustExist")

            Return fileValue

        Catch ex As Exception
            CommonFunction.PrintLogError(ex, "")
            Return String.Empty
        End Try
    End Function

    ''' <summary>
    ''' Both branches copy indexes 1 to 4. With skipMui the index 5 element is skipped and index 6
    ''' is used instead, so that case needs at least seven elements, while the other needs six.
    ''' </summary>
    Private Function GetOSExcludeTerm(ByVal list As List(Of String), Optional ByVal skipMui As Boolean = False) As String
        Try
            Dim value As String

            If skipMui Then
                value = "OSEXCLUDE" & "]-[" & list(1) & "]-[" & list(2) &
                    "]-[" & list(3) & "]-[" & list(4) & "]-[" & list(6)
            Else
                value = "OSEXCLUDE" & "]-[" & list(1) & "]-[" & list(2) &
                    "]-[" & list(3) & "]-[" & list(4) & "]-[" & list(5)
            End If

            Return value

        Catch ex As Exception
            CommonFunction.PrintLogError(ex, "")
            Return String.Empty
        End Try
    End Function

    ''' <summary>
    ''' Builds the same five-field layout as GetOSExcludeTerm under the OSALLOW tag, with the same
    ''' index 5 or index 6 choice driven by skipMui.
    ''' </summary>
    Private Function GetOSAllowTerm(ByVal list As List(Of String), Optional ByVal skipMui As Boolean = False) As String
        Try
            Dim value As String

            If skipMui Then
                value = "OSALLOW" & "]-[" & list(1) & "]-[" & list(2) &
                    "]-[" & list(3) & "]-[" & list(4) & "]-[" & list(6)
            Else
                value = "OSALLOW" & "]-[" & list(1) & "]-[" & list(2) &
                    "]-[" & list(3) & "]-[" & list(4) & "]-[" & list(5)
            End If

            Return value

        Catch ex As Exception
            CommonFunction.PrintLogError(ex, "")
            Return String.Empty
        End Try
    End Function

#End Region

End Class
End Namespace
