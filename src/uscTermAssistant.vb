''' <summary>
''' Assembles a compound condition string from parts built in child registry and command-line
''' controls, and hands the finished string to its host through the AddTerm event. Parts are kept in
''' _actualTermStructurList and shown in ListBoxTermStructur with IF/THEN, OR and WARNING
''' decorations; the two collections are added to and removed from together, so a list box position
''' addresses the matching part. The child controls report back through their AddTerm and Cancel
''' events, which either append a new part or, while _editTermMode is set, overwrite the selected
''' one. EditTerm goes the other way: it splits a stored string on the "]-[", "THEN]-[" and " OR "
''' separators to rebuild the parts, and CreateWholeTerm joins them again. The CanAdd functions
''' decide which button may follow which part, and CanButtonsEnable applies those rules.
''' </summary>
Public Class uscTermAssistant
    ''' <summary>
    ''' Values serve both as part type tags and as TabControlTerm page indexes, because EditTermItem
    ''' and TabControlTerm_SelectedIndexChanged compare or assign them directly, so their order has
    ''' to follow the tab page order. Enum.Parse maps a part's first field, such as "REGISTRY", to a
    ''' value here.
    ''' </summary>
    Private Enum TermTabPages
        REGISTRY
        COMMANDLINE
        FILE
        OSALLOW
        OSALLOWCODEPAGE
        OSALLOWLANGUAGE
        OSARCHITECTUR
        OSEXCLUDE
        OSFORBIDCODEPAGE
        OSRANGE
        PLACEHOLDER
        PROCESS
        WMIHOTFIX
    End Enum
    ''' <summary>
    ''' One part of the term. Term holds the fields joined by "]-[" without IF/THEN, OR or WARNING
    ''' markers; those live in the flags and are put back by CreateWholeTerm.
    ''' </summary>
    Private Class TermItemStructur
        Property Term As String
        Property TermTabPage As TermTabPages
        Property IfThen As Boolean
        Property OROperator As Boolean
        Property IsWarning As Boolean
    End Class

    ''' <summary>
    ''' Parts in display order; index i corresponds to ListBoxTermStructur item i, which the
    ''' selection, edit and delete handlers rely on.
    ''' </summary>
    Private _actualTermStructurList As New List(Of TermItemStructur)

    ''' <summary>
    ''' Set while a child control edits the selected part, so that its next AddTerm overwrites that
    ''' part instead of appending one; it is cleared on completion or cancel.
    ''' </summary>
    Private _editTermMode As Boolean

#Region "Events"
    ''' <summary>
    ''' Raised with the flat joined term when the user adds the build, or with an empty string on
    ''' cancel.
    ''' </summary>
    Event AddTerm(ByVal buildTerm As String)
#End Region


#Region "Public Methods"
    ''' <summary>
    ''' True returns to part-list mode (list buttons on, tab control off); False switches to editing
    ''' inside a child control.
    ''' </summary>
    Public Sub EditMode(ByVal value As Boolean)
        DisableAssistantControls(value)
    End Sub

    ''' <summary>
    ''' Turns off the build, edit and add buttons and leaves TabControlTerm's enabled state as it
    ''' is.
    ''' </summary>
    Public Sub DisableAllControl()
        DisableAssistantControls(False, True)
    End Sub

    ''' <summary>
    ''' Rebuilds the part list from a stored term and returns True on success; an exception is
    ''' logged, and the function then falls through to its default value of False. A string with no
    ''' "]-[" produces a single piece and is rejected.
    ''' </summary>
    Public Function EditTerm(ByVal term As String) As Boolean
        Dim chekcArray As String() = Nothing
        Dim chexkArray1 As String() = Nothing
        Dim orArray As String() = Nothing
        Dim counter As Integer
        Dim thenPart As String = String.Empty

        Try

            chekcArray = term.Split(New String() {"]-["}, StringSplitOptions.RemoveEmptyEntries)

            If chekcArray.Length > 0 Then

                If chekcArray.Length = 1 Then
                    Return False
                End If

                ' A leading IF piece means the condition before THEN becomes the first part,
                ' flagged IfThen.
                If chekcArray(0) = "IF" Then
                    If Not CreateIFThen(chekcArray) Then
                        Return False
                    End If

                End If

                ' Splitting on "THEN]-[" isolates what follows the condition; without a THEN, the
                ' whole string is the body. Example:
                ' "IF]-[REGISTRY]-[...]-[THEN]-[COMMANDLINE]-[x]-[EXIST" gives the body
                ' "COMMANDLINE]-[x]-[EXIST".
                chekcArray = term.Split(New String() {"THEN]-["}, StringSplitOptions.RemoveEmptyEntries)

                If chekcArray.Length = 1 Then
                    thenPart = chekcArray(0)
                Else
                    thenPart = chekcArray(1)
                End If

                ' Alternatives are separated by " OR ". Every alternative except the last is
                ' flagged OROperator, and counter tracks the position: with three alternatives,
                ' counters 0 and 1 give True and 2 gives False.
                chekcArray = thenPart.Split(New String() {" OR "}, StringSplitOptions.RemoveEmptyEntries)

                For Each item As String In chekcArray

                    chexkArray1 = item.Split(New String() {"]-["}, StringSplitOptions.RemoveEmptyEntries)

                    ' Only REGISTRY and COMMANDLINE alternatives are rebuilt; an alternative with
                    ' any other first field adds no part.
                    Select Case chexkArray1(0)
                        Case "REGISTRY"
                            If ((chekcArray.Length - 1) > counter) Then
                                If Not CreateRegistryTerm(chexkArray1, True) Then
                                    Return False
                                End If
                            Else
                                If Not CreateRegistryTerm(chexkArray1, False) Then
                                    Return False
                                End If
                            End If

                        Case "COMMANDLINE"
                            If ((chekcArray.Length - 1) > counter) Then
                                If Not CreateCommandLineTerm(chexkArray1, True) Then
                                    Return False
                                End If
                            Else
                                If Not CreateCommandLineTerm(chexkArray1, False) Then
                                    Return False
                                End If
                            End If
                    End Select

                    counter += 1
                Next

            End If


            ' Returns to part-list mode so the rebuilt parts can be edited, deleted or extended.
            DisableAssistantControls(True)
            Return True
        Catch ex As Exception
            StaticClasses.CommonFunction.PrintLogError(ex, "")
        End Try

    End Function
#End Region

#Region "Private Methods"
    ''' <summary>
    ''' Create a commandline term and add to the screen
    ''' </summary>
    Private Function CreateCommandLineTerm(ByVal elements As String(), ByVal isOR As Boolean) As Boolean
        Dim term As String = String.Empty
        Dim equalString As String = String.Empty

        Try
            If String.IsNullOrEmpty(elements(0)) AndAlso elements(0).ToUpper = "COMMANDLINE" Then
                Return False
            End If

            ' Rebuilds a three-field command-line part: the type in upper case, a non-empty value,
            ' and EXIST or NOTEXIST, where an empty or unknown third field becomes NOTEXIST.
            ' Example: {"commandline","app.exe","yes"} gives "COMMANDLINE]-[app.exe]-[NOTEXIST".
            ' With fewer than three fields, the index access throws, the error is logged and False
            ' is returned.
            term = elements(0).ToUpper & "]-["

            If String.IsNullOrEmpty(elements(1)) Then
                Return False
            End If

            term += elements(1) & "]-["

            If String.IsNullOrEmpty(elements(2)) Then
                term += "NOTEXIST"
            Else
                If elements(2) = "NOTEXIST" Then
                    term += elements(2)
                ElseIf elements(2) = "EXIST" Then
                    term += elements(2)
                Else
                    term += "NOTEXIST"
                End If
            End If

            CreateTermItem(term, isOR:=isOR)
            Return True
        Catch ex As Exception
            StaticClasses.CommonFunction.PrintLogError(ex, "")
            Return False
        End Try
    End Function


    ''' <summary>
    ''' Rebuilds a registry part of seven fields, or eight with a trailing dialog flag: type, key,
    ''' operator, two fields copied unchecked, existence rule and bitness, with the constrained
    ''' fields normalised. An empty key or operator returns False, and a shorter array throws into
    ''' the catch, which also returns False.
    ''' </summary>
    Private Function CreateRegistryTerm(ByVal elements As String(), ByVal isOR As Boolean) As Boolean
        Dim term As String = String.Empty
        Dim equalString As String = String.Empty

        Try
            If String.IsNullOrEmpty(elements(0)) AndAlso elements(0).ToUpper = "REGISTRY" Then
                Return False
            End If

            term = elements(0).ToUpper & "]-["

            If String.IsNullOrEmpty(elements(1)) Then
                Return False
            End If

            term += elements(1) & "]-["

            If String.IsNullOrEmpty(elements(2)) Then
                Return False
            End If

            equalString = elements(2).ToUpper

            ' An operator from the accepted set, or "<>$", is kept as given; any other value is
            ' replaced by "=". Example: ">=" stays ">=", while "~" becomes "=". The test uses the
            ' upper-cased copy, but the original text is what gets appended.
            If Not (equalString <> "=" AndAlso equalString <> "<" AndAlso equalString <> "<>" AndAlso equalString <> ">" AndAlso equalString <> "<" AndAlso equalString <> "<=" AndAlso equalString <> ">=" AndAlso equalString <> "EXIST" AndAlso equalString <> "NOTEXIST" AndAlso equalString <> "=$") OrElse equalString = "<>$" Then
                If elements(2) = "=<" Then
                    elements(2) = "<="
                ElseIf elements(2) = "=>" Then
                    elements(2) = ">="
                End If
                term += elements(2) & "]-["
            Else
                term += "=]-["
            End If

            term += elements(3) & "]-["

            term += elements(4) & "]-["

            ' Only MUSTEXIST and MUSTNOTEXIST survive as the existence rule; empty or unknown text
            ' defaults to MUSTNOTEXIST. The comparison is case-sensitive, so "mustexist" also
            ' becomes MUSTNOTEXIST.
            If String.IsNullOrEmpty(elements(5)) Then
                term += "MUSTNOTEXIST" & "]-["
            Else
                If elements(5) = "MUSTNOTEXIST" Then
                    term += elements(5) & "]-["
                ElseIf elements(5) = "MUSTEXIST" Then
                    term += elements(5) & "]-["
                Else
                    term += "MUSTNOTEXIST" & "]-["
                End If
            End If

            ' Bitness is written as 64BIT only when the field is exactly 64BIT; anything else
            ' becomes 32BIT.
            If String.IsNullOrEmpty(elements(6)) Then
                term += "32BIT"
            Else
                If elements(6) = "32BIT" Then
                    term += elements(6)
                ElseIf elements(6) = "64BIT" Then
                    term += elements(6)
                Else
                    term += "32BIT"
                End If
            End If

            ' The dialog marker is read only when exactly eight fields exist. Its case is ignored
            ' on input, and it is written back as SHOWTERMDIALOG.
            If (elements.Length - 1) = 7 Then
                If elements(7).ToLowerInvariant = "showtermdialog" Then
                    term += "]-[SHOWTERMDIALOG"
                End If
            End If

            CreateTermItem(term, isOR:=isOR)
            Return True
        Catch ex As Exception
            StaticClasses.CommonFunction.PrintLogError(ex, "")
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Create if then term part and set the term data to the screen
    ''' </summary>
    Private Function CreateIFThen(ByVal elements As String()) As Boolean
        Dim term As String = String.Empty
        Dim thenGeneratation As Boolean
        Dim counter As Integer

        Try
            ' Collects the fields between IF and THEN. counter counts every element, IF included,
            ' so counter 1 is the first field after IF and starts the term, and later fields are
            ' appended with "]-[". Example: {"IF","REGISTRY","k","=",...,"THEN",...} gives
            ' "REGISTRY]-[k]-[=...". Without a THEN element, no part is added and False is
            ' returned.
            For Each item As String In elements

                If item <> "IF" Then
                    If item = "THEN" Then
                        thenGeneratation = True
                        Exit For
                    Else
                        If counter = 1 Then
                            term = item
                        Else
                            term += "]-[" & item
                        End If
                    End If

                End If

                counter += 1
            Next

            If thenGeneratation Then
                ' The condition part is stored with IfThen set, so it is listed as "IF ... THEN"
                ' and joined with IF and THEN markers.
                CreateTermItem(term, True)
                Return True
            Else
                Return False
            End If

        Catch ex As Exception
            StaticClasses.CommonFunction.PrintLogError(ex, "")
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Turns a "]-["-joined string into a part. A WARNING field is dropped and recorded as
    ''' IsWarning, and the first remaining field selects the tab page through Enum.Parse. Example:
    ''' "WARNING]-[REGISTRY]-[k" gives Term "REGISTRY]-[k" with IsWarning True. An unknown first
    ''' field makes Enum.Parse throw; the error is logged and no part is added.
    ''' </summary>
    Private Sub CreateTermItem(ByVal termWhole As String, Optional ByVal isIFThen As Boolean = False, Optional ByVal isOR As Boolean = False)
        Dim term As String = String.Empty
        Dim tm As TermItemStructur
        Dim termTabPage As TermTabPages
        Dim isWarning As Boolean
        Dim termArray As String()
        Dim counter As Integer

        Try

            termArray = termWhole.Split(New String() {"]-["}, StringSplitOptions.RemoveEmptyEntries)
            For Each item As String In termArray

                If item = "WARNING" Then
                    isWarning = True
                Else
                    If counter = 0 Then
                        term = item
                        ' Upper-casing lets a lower-case type name parse, since this Enum.Parse
                        ' overload matches case-sensitively.
                        termTabPage = [Enum].Parse(GetType(TermTabPages), item.ToUpper())
                    Else
                        term += "]-[" & item
                    End If
                    counter += 1
                End If

            Next

            tm = New TermItemStructur
            tm.Term = term
            tm.TermTabPage = termTabPage
            tm.IfThen = isIFThen
            tm.OROperator = isOR
            tm.IsWarning = isWarning
            ' The page name is passed as text and parsed again by AddTermItem, which also writes
            ' the decorated list box entry.
            Me.AddTermItem(tm, termTabPage.ToString)
        Catch ex As Exception
            StaticClasses.CommonFunction.PrintLogError(ex, "")
        End Try
    End Sub

    ''' <summary>
    ''' IF/THEN may be applied only when the list holds exactly one plain part, so the condition is
    ''' the first part and carries no OR, WARNING or earlier IF/THEN.
    ''' </summary>
    Private Function CanAddIfThen() As Boolean
        Try

            If Me._actualTermStructurList.Count = 0 Then
                Return False
            ElseIf Me._actualTermStructurList.Count = 1 Then
                If Me._actualTermStructurList(0).OROperator Then
                    Return False
                ElseIf Me._actualTermStructurList(0).IsWarning Then
                    Return False
                ElseIf Me._actualTermStructurList(0).IfThen Then
                    Return False
                Else
                    Return True
                End If
            Else
                Return False
            End If

        Catch ex As Exception
            StaticClasses.CommonFunction.PrintLogError(ex, "")
            Return False
        End Try
    End Function

    ''' <summary>
    ''' OR may follow a last part that is neither the IF/THEN condition nor already followed by OR;
    ''' an empty list gives False.
    ''' </summary>
    Private Function CanAddOROperator() As Boolean
        Dim lastIndex As Integer

        Try

            If Me._actualTermStructurList.Count = 0 Then
                Return False
            Else
                lastIndex = Me._actualTermStructurList.Count - 1

                If Me._actualTermStructurList(lastIndex).IfThen Then
                    Return False
                ElseIf Me._actualTermStructurList(lastIndex).OROperator Then
                    Return False
                Else
                    Return True
                End If

            End If

        Catch ex As Exception
            StaticClasses.CommonFunction.PrintLogError(ex, "")
            Return False
        End Try
    End Function

    ''' <summary>
    ''' A new part may be started only on an empty list, or after an IF/THEN condition or an OR, so
    ''' parts added through the buttons are linked to their neighbours.
    ''' </summary>
    Private Function CanAddTermItem() As Boolean

        Try

            If Me._actualTermStructurList.Count = 0 Then
                Return True
            Else
                If Me._actualTermStructurList(Me._actualTermStructurList.Count - 1).IfThen Then
                    Return True
                ElseIf Me._actualTermStructurList(Me._actualTermStructurList.Count - 1).OROperator Then
                    Return True
                Else
                    Return False
                End If

            End If


        Catch ex As Exception
            StaticClasses.CommonFunction.PrintLogError(ex, "")
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Same rule as CanAddOROperator: WARNING may mark the last part unless it is the condition or
    ''' already ends in OR.
    ''' </summary>
    Private Function CanAddWarning() As Boolean
        Dim lastIndex As Integer

        Try

            If Me._actualTermStructurList.Count = 0 Then
                Return False
            Else
                lastIndex = Me._actualTermStructurList.Count - 1

                If Me._actualTermStructurList(lastIndex).IfThen Then
                    Return False
                ElseIf Me._actualTermStructurList(lastIndex).OROperator Then
                    Return False
                Else
                    Return True
                End If

            End If

        Catch ex As Exception
            StaticClasses.CommonFunction.PrintLogError(ex, "")
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Recomputes the add buttons from the part-list rules; the show and copy buttons depend only
    ''' on whether the list box has entries.
    ''' </summary>
    Private Sub CanButtonsEnable()

        Try

            Me.ButtonAddTermItem.Enabled = Me.CanAddTermItem
            Me.ButtonAddOr.Enabled = Me.CanAddOROperator
            Me.ButtonAddIfThen.Enabled = Me.CanAddIfThen
            Me.ButtonAddWarning.Enabled = Me.CanAddWarning

            If Me.ListBoxTermStructur.Items.Count = 0 Then
                Me.ButtonShowWholeTerm.Enabled = False
                Me.ButtonCopyClipboard.Enabled = False
            Else
                Me.ButtonShowWholeTerm.Enabled = True
                Me.ButtonCopyClipboard.Enabled = True
            End If

        Catch ex As Exception
            StaticClasses.CommonFunction.PrintLogError(ex, "")
        End Try
    End Sub

    ''' <summary>
    ''' Joins the parts back into one string, the inverse of EditTerm. An IfThen part assigns
    ''' "IF]-[cond]-[THEN]-[" rather than appending it, discarding anything built before it. OR
    ''' parts end in " OR ", and WARNING parts get a "WARNING]-[" prefix. Example: condition R1,
    ''' then C1 flagged OR, then R2 gives "IF]-[R1]-[THEN]-[C1 OR R2". withStructur adds line breaks
    ''' and three-space indents, but only after an IF/THEN condition.
    ''' </summary>
    Private Function CreateWholeTerm(ByVal withStructur As Boolean) As String
        Dim wholeTerm As String = String.Empty
        Dim structurAdded As Boolean

        Try

            If Me._actualTermStructurList.Count > 0 Then

                For Each tm As TermItemStructur In Me._actualTermStructurList

                    If tm.IfThen Then
                        wholeTerm = "IF]-[" & tm.Term & "]-[THEN]-["

                        If withStructur Then
                            wholeTerm += Environment.NewLine
                            structurAdded = True
                        End If

                    Else

                        If structurAdded Then
                            wholeTerm += "   "
                        End If

                        If tm.IsWarning Then
                            wholeTerm += "WARNING]-["
                        End If

                        If tm.OROperator Then
                            wholeTerm += tm.Term & " OR "
                        Else
                            wholeTerm += tm.Term
                        End If

                        If structurAdded Then
                            wholeTerm += Environment.NewLine
                        End If
                    End If

                Next

            End If

            Return wholeTerm
        Catch ex As Exception
            StaticClasses.CommonFunction.PrintLogError(ex, "")
            Return String.Empty
        End Try

    End Function

    ''' <summary>
    ''' value True is part-list mode: the build, reset, cancel, edit and delete buttons are on, the
    ''' add buttons are recomputed and the tab control is off. value False is child-editing mode:
    ''' those buttons are off and the tab control is on. skipTabControlTerm leaves the tab control
    ''' untouched.
    ''' </summary>
    Private Sub DisableAssistantControls(ByVal value As Boolean, Optional ByVal skipTabControlTerm As Boolean = False)

        Try

            Me.ButtonAddBuildTerm.Enabled = value
            Me.ButtonResetBuildTerm.Enabled = value
            Me.ButtonCancel.Enabled = value

            If value = False Then

                Me.ButtonAddTermItem.Enabled = value
                Me.ButtonAddOr.Enabled = value
                Me.ButtonAddIfThen.Enabled = value
                Me.ButtonAddWarning.Enabled = value
                Me.ButtonShowWholeTerm.Enabled = value
            Else
                Me.CanButtonsEnable()
            End If

            Me.ButtonEditTerm.Enabled = value
            Me.ButtonDelTerm.Enabled = value

            If value = False Then

                If Not skipTabControlTerm Then
                    Me.TabControlTerm.Enabled = True
                End If

            Else
                If Not skipTabControlTerm Then
                    Me.TabControlTerm.Enabled = False
                End If
            End If

        Catch ex As Exception
            StaticClasses.CommonFunction.PrintLogError(ex, "")
        End Try
    End Sub

    ''' <summary>
    ''' Opens the selected part in its child control: it switches to editing mode, selects the
    ''' matching tab page by enum value and passes the stored Term. Only COMMANDLINE and REGISTRY
    ''' parts have a child control here.
    ''' </summary>
    Private Sub EditTermItem()
        Try

            If Me.ListBoxTermStructur.SelectedIndex <> -1 Then
                ' Set before the child control can report back, so AddTermItemUsc overwrites this
                ' part at the index that is still selected.
                Me._editTermMode = True
                Me.DisableAssistantControls(False)
                Select Case Me._actualTermStructurList(Me.ListBoxTermStructur.SelectedIndex).TermTabPage
                    Case TermTabPages.COMMANDLINE
                        Me.TabControlTerm.SelectedIndex = TermTabPages.COMMANDLINE
                        Me.UscTermCommandline1.EditTerm(Me._actualTermStructurList(Me.ListBoxTermStructur.SelectedIndex).Term)
                    Case TermTabPages.REGISTRY
                        Me.TabControlTerm.SelectedIndex = TermTabPages.REGISTRY
                        Me.UscTermRegistry1.EditTerm(Me._actualTermStructurList(Me.ListBoxTermStructur.SelectedIndex).Term)
                End Select
            End If
        Catch ex As Exception
            StaticClasses.CommonFunction.PrintLogError(ex, "")
        End Try
    End Sub


#Region "ManageTermControls"

    ''' <summary>
    ''' Clears both child editors; with everything set, it also empties the part list, the list box
    ''' and the preview text so a new build starts from nothing.
    ''' </summary>
    Private Sub ResetAllControls(Optional ByVal everything As Boolean = False)
        Try
            Me.UscTermRegistry1.ResetTerm()
            Me.UscTermCommandline1.ResetTerm()

            If everything Then
                Me.ListBoxTermStructur.Items.Clear()
                Me.ListBoxTermStructur.Enabled = False
                Me._actualTermStructurList.Clear()
                Me.TextBoxBuildTerm.Text = String.Empty
            End If

        Catch ex As Exception
            StaticClasses.CommonFunction.PrintLogError(ex, "")
        End Try
    End Sub

    ''' <summary>
    ''' Appends a part with no flags, used for new parts coming from a child control; the list box
    ''' shows only the page name. The list box and the list grow together, and selecting the new
    ''' entry refreshes the preview text.
    ''' </summary>
    Private Sub AddTermItem(ByVal term As String, ByVal termType As String)
        Dim index As Integer
        Dim ts As TermItemStructur

        Try
            index = Me.ListBoxTermStructur.Items.Add(termType)

            ts = New TermItemStructur
            ts.Term = term
            ts.TermTabPage = [Enum].Parse(GetType(TermTabPages), termType.ToUpper)

            Me._actualTermStructurList.Add(ts)
            Me.ListBoxTermStructur.SelectedIndex = index
            Me.ListBoxTermStructur.Enabled = True
        Catch ex As Exception
            StaticClasses.CommonFunction.PrintLogError(ex, "")
        End Try
    End Sub

    ''' <summary>
    ''' Appends a prepared part with its flags and a decorated list box entry. TermTabPage is parsed
    ''' again from termType, overwriting whatever the caller set.
    ''' </summary>
    Private Sub AddTermItem(ByVal term As TermItemStructur, ByVal termType As String)
        Dim index As Integer

        Try
            index = Me.AddToListBoxTermStructur(termType, term.IfThen, term.IsWarning, term.OROperator)

            term.TermTabPage = [Enum].Parse(GetType(TermTabPages), termType.ToUpper)

            Me._actualTermStructurList.Add(term)
            Me.ListBoxTermStructur.SelectedIndex = index
            Me.ListBoxTermStructur.Enabled = True
        Catch ex As Exception
            StaticClasses.CommonFunction.PrintLogError(ex, "")
        End Try
    End Sub

    ''' <summary>
    ''' Builds the list box text from the flags, such as "IF REGISTRY THEN" or "WARNING COMMANDLINE
    ''' OR"; IF/THEN text ignores the other flags. Returns the new index, or -1 after a logged
    ''' failure.
    ''' </summary>
    Private Function AddToListBoxTermStructur(ByVal termType As String, ByVal ifthen As Boolean, ByVal iswarning As Boolean, ByVal isOr As Boolean) As Integer
        Dim index As Integer
        Dim trm As String

        Try
            If ifthen Then
                index = Me.ListBoxTermStructur.Items.Add("IF " & termType & " THEN")
            Else
                trm = termType
                If iswarning Then
                    trm = "WARNING " & trm
                End If

                If isOr Then
                    trm += " OR"
                End If
                index = Me.ListBoxTermStructur.Items.Add(trm)
            End If

            Return index
        Catch ex As Exception
            StaticClasses.CommonFunction.PrintLogError(ex, "")
            Return -1
        End Try
    End Function


#End Region


#End Region

#Region "Events"

    ''' <summary>
    ''' The flat form without line breaks goes to the host, and then everything is cleared for the
    ''' next build.
    ''' </summary>
    Private Sub ButtonAddBuildTerm_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonAddBuildTerm.Click
        RaiseEvent AddTerm(Me.CreateWholeTerm(False))
        Me.ResetAllControls(True)
    End Sub

    Private Sub ButtonAddIfThen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonAddIfThen.Click

        Try
            If Me.CanAddIfThen Then
                ' CanAddIfThen guarantees exactly one part, so index 0 is that part; its list box
                ' text is rewritten to match.
                Me._actualTermStructurList(0).IfThen = True

                Me.ListBoxTermStructur.Items(Me.ListBoxTermStructur.SelectedIndex) = "IF " & Me.ListBoxTermStructur.Items(Me.ListBoxTermStructur.SelectedIndex).ToString & " THEN"
                Me.CanButtonsEnable()
            Else
                MsgBox("You can't add ifthen to the term!", MsgBoxStyle.Information, "RS Editor")
            End If

        Catch ex As Exception
            StaticClasses.CommonFunction.PrintLogError(ex, "")
        End Try
    End Sub

    Private Sub ButtonAddOr_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonAddOr.Click

        Try
            If Me.CanAddOROperator Then
                ' The flag and the list box text are both updated on the last entry, so the
                ' display agrees with what CreateWholeTerm produces.
                Me._actualTermStructurList(Me._actualTermStructurList.Count - 1).OROperator = True
                Me.ListBoxTermStructur.Items(Me.ListBoxTermStructur.Items.Count - 1) = Me.ListBoxTermStructur.Items(Me.ListBoxTermStructur.Items.Count - 1).ToString & " OR"
                Me.CanButtonsEnable()
            Else
                MsgBox("You can't add an OR operator!", MsgBoxStyle.Information, "RS Editor")
            End If
        Catch ex As Exception
            StaticClasses.CommonFunction.PrintLogError(ex, "")
        End Try

    End Sub

    Private Sub ButtonAddTermItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonAddTermItem.Click

        Try
            If Me.CanAddTermItem Then
                ' Starting a new part hands control to the child editors with cleared fields; the
                ' part is appended when a child raises AddTerm.
                Me.DisableAssistantControls(False)
                Me.ResetAllControls()
            Else
                MsgBox("You can't add another term!", MsgBoxStyle.Information, "RS Editor")
            End If
        Catch ex As Exception
            StaticClasses.CommonFunction.PrintLogError(ex, "")
        End Try

    End Sub

    Private Sub ButtonAddWarning_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonAddWarning.Click

        Try
            If Me.CanAddWarning Then
                ' Marks the last part: CreateWholeTerm will prefix it with "WARNING]-[", and its
                ' list text gets a "WARNING " prefix.
                Me._actualTermStructurList(Me._actualTermStructurList.Count - 1).IsWarning = True
                Me.ListBoxTermStructur.Items(Me.ListBoxTermStructur.Items.Count - 1) = "WARNING " & Me.ListBoxTermStructur.Items(Me.ListBoxTermStructur.Items.Count - 1).ToString
                Me.CanButtonsEnable()
            Else
                MsgBox("You can't add warning to the term!", MsgBoxStyle.Information, "RS Editor")
            End If
        Catch ex As Exception
            StaticClasses.CommonFunction.PrintLogError(ex, "")
        End Try
    End Sub

    Private Sub ButtonCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonCancel.Click
        ' An empty string tells the host that the build was abandoned.
        RaiseEvent AddTerm(String.Empty)
        Me.ResetAllControls(True)
    End Sub

    Private Sub ButtonDelTerm_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonDelTerm.Click

        Try

            If Me.ListBoxTermStructur.Items.Count > 0 Then
                If Me.ListBoxTermStructur.SelectedIndex <> -1 Then
                    Dim itemIndex As Integer = Me.ListBoxTermStructur.SelectedIndex
                    ' The same index is removed from the list box and the part list to keep them
                    ' aligned; the last remaining entry is then selected so the preview shows a
                    ' part.
                    Me.ListBoxTermStructur.Items.RemoveAt(itemIndex)
                    Me._actualTermStructurList.Remove(Me._actualTermStructurList(itemIndex))
                    Me.CanButtonsEnable()

                    If Me.ListBoxTermStructur.Items.Count > 0 Then
                        Me.ListBoxTermStructur.SelectedIndex = Me.ListBoxTermStructur.Items.Count - 1
                    End If

                End If

            End If

        Catch ex As Exception
            StaticClasses.CommonFunction.PrintLogError(ex, "")
        End Try
    End Sub

    Private Sub ButtonEditTerm_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonEditTerm.Click
        EditTermItem()
    End Sub

    Private Sub ButtonResetBuildTerm_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonResetBuildTerm.Click
        ' Clears the build, then recomputes the buttons for the empty list, which allows only a
        ' new part.
        Me.ResetAllControls(True)
        Me.CanButtonsEnable()
    End Sub

    Private Sub ButtonShowWholeTerm_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonShowWholeTerm.Click

        Try
            If Me._actualTermStructurList.Count > 0 Then
                ' Shows the structured form, with line breaks and indents after an IF/THEN
                ' condition.
                MsgBox(Me.CreateWholeTerm(True), MsgBoxStyle.Information, "RS Editor")
            End If
        Catch ex As Exception
            StaticClasses.CommonFunction.PrintLogError(ex, "")
        End Try

    End Sub

    Private Sub ListBoxTermStructur_MouseDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles ListBoxTermStructur.MouseDoubleClick
        EditTermItem()
    End Sub


    ''' <summary>
    ''' Mirrors the selected part's Term into the preview; this lookup depends on the list box and
    ''' the part list sharing indexes. An empty list also disables the list box.
    ''' </summary>
    Private Sub ListBoxTermStructur_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ListBoxTermStructur.SelectedIndexChanged
        Try

            If Me.ListBoxTermStructur.Items.Count = 0 Then
                Me.TextBoxBuildTerm.Text = String.Empty
                Me.ListBoxTermStructur.Enabled = False
            Else
                If Me.ListBoxTermStructur.SelectedIndex = -1 Then
                    Me.TextBoxBuildTerm.Text = String.Empty
                Else
                    Me.TextBoxBuildTerm.Text = Me._actualTermStructurList(Me.ListBoxTermStructur.SelectedIndex).Term
                End If
            End If
        Catch ex As Exception
            StaticClasses.CommonFunction.PrintLogError(ex, "")
        End Try
    End Sub

    ''' <summary>
    ''' Owner drawing, switched on in Load, paints the selected tab white with the page's ForeColor
    ''' text and the other tabs in the page's BackColor with black text. The text is centred and
    ''' shifted 2 pixels down; each brush is disposed right after use, and the StringFormat in
    ''' Finally.
    ''' </summary>
    Private Sub TabControlTerm_DrawItem(ByVal sender As Object, ByVal e As System.Windows.Forms.DrawItemEventArgs) Handles TabControlTerm.DrawItem

        Dim g As Graphics = e.Graphics
        Dim tp As TabPage = TabControlTerm.TabPages(e.Index)
        Dim br As Brush
        Dim sf As StringFormat = New StringFormat
        Dim r As RectangleF = New RectangleF(e.Bounds.X, e.Bounds.Y + 2, e.Bounds.Width, e.Bounds.Height - 2)
        Dim s As String = tp.Text
        Try


            sf.Alignment = StringAlignment.Center

            If TabControlTerm.SelectedIndex = e.Index Then
                br = New SolidBrush(Color.White)
                g.FillRectangle(br, e.Bounds)
                br.Dispose()
                br = New SolidBrush(tp.ForeColor)
                g.DrawString(s, TabControlTerm.Font, br, r, sf)
                br.Dispose()
            Else
                br = New SolidBrush(tp.BackColor)
                g.FillRectangle(br, e.Bounds)
                br.Dispose()
                br = New SolidBrush(Color.Black)
                g.DrawString(s, TabControlTerm.Font, br, r, sf)
                br.Dispose()
            End If
        Catch ex As Exception
            StaticClasses.CommonFunction.PrintLogError(ex, "")
        Finally
            sf.Dispose()
        End Try
    End Sub

    Private Sub TabControlTerm_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TabControlTerm.SelectedIndexChanged

        Try

            ' Only the registry and command-line pages have a child control that refreshes its
            ' info; the other page types do nothing here.
            Select Case Me.TabControlTerm.SelectedIndex

                Case TermTabPages.REGISTRY
                    Me.UscTermRegistry1.TermInfo()
                Case TermTabPages.COMMANDLINE
                    Me.UscTermCommandline1.TermInfo()
                Case TermTabPages.FILE

                Case TermTabPages.OSALLOW

                Case TermTabPages.OSALLOWCODEPAGE

                Case TermTabPages.OSALLOWLANGUAGE

                Case TermTabPages.OSARCHITECTUR

                Case TermTabPages.OSEXCLUDE

                Case TermTabPages.OSFORBIDCODEPAGE

                Case TermTabPages.OSRANGE

                Case TermTabPages.PLACEHOLDER

                Case TermTabPages.PROCESS

                Case TermTabPages.WMIHOTFIX

            End Select

        Catch ex As Exception
            StaticClasses.CommonFunction.PrintLogError(ex, "")
        End Try
    End Sub
#Region "UserControl"

#Region "Registry"

    ''' <summary>
    ''' Both child controls route their results through the same handlers, AddTermItemUsc and
    ''' CancelTermEvent.
    ''' </summary>
    Private Sub UscTermRegistry1_AddTerm(ByVal term As String, ByVal termType As String) Handles UscTermRegistry1.AddTerm
        Me.AddTermItemUsc(term, termType)
    End Sub

    Private Sub UscTermRegistry1_Cancel() Handles UscTermRegistry1.Cancel
        Me.CancelTermEvent()
    End Sub

#End Region

    Private Sub uscTermAssistant_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Without owner-draw mode, TabControlTerm_DrawItem would not be raised.
        Me.TabControlTerm.DrawMode = TabDrawMode.OwnerDrawFixed
    End Sub

#Region "Commandline"
    Private Sub UscTermCommandline1_AddTerm(ByVal term As String, ByVal termType As String) Handles UscTermCommandline1.AddTerm
        Me.AddTermItemUsc(term, termType)
    End Sub

    Private Sub UscTermCommandline1_Cancel() Handles UscTermCommandline1.Cancel
        Me.CancelTermEvent()
    End Sub
    ''' <summary>
    ''' Receives a finished part from a child control. In edit mode, only Term is replaced, keeping
    ''' the part's flags and list box text; otherwise a new unflagged part is appended. Either way,
    ''' the assistant returns to part-list mode and clears the child editors.
    ''' </summary>
    Private Sub AddTermItemUsc(ByVal term As String, ByVal termType As String)

        Try
            Me.ListBoxTermStructur.Enabled = True

            If Me._editTermMode Then
                Me._editTermMode = False
                Me._actualTermStructurList(Me.ListBoxTermStructur.SelectedIndex).Term = term
                ' Refreshes the preview directly, because the selection did not change and so the
                ' SelectedIndexChanged handler does not run.
                Me.TextBoxBuildTerm.Text = Me._actualTermStructurList(Me.ListBoxTermStructur.SelectedIndex).Term
            Else
                Me.AddTermItem(term, termType)
            End If

            Me.DisableAssistantControls(True)
            Me.ResetAllControls()
        Catch ex As Exception
            StaticClasses.CommonFunction.PrintLogError(ex, "")
        End Try
    End Sub

    ''' <summary>
    ''' Abandons the child edit without touching the part list, and returns to part-list mode.
    ''' </summary>
    Private Sub CancelTermEvent()

        Try
            Me.ListBoxTermStructur.Enabled = True
            Me._editTermMode = False
            Me.DisableAssistantControls(True)
            Me.ResetAllControls()
        Catch ex As Exception
            StaticClasses.CommonFunction.PrintLogError(ex, "")
        End Try

    End Sub

    Private Sub ButtonCopyClipboard_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonCopyClipboard.Click

        Try
            ' The flat form is copied to the clipboard and also shown. Clipboard.SetText rejects
            ' an empty string, so an empty result ends in the logged catch.
            Dim str = Me.CreateWholeTerm(False)
            My.Computer.Clipboard.SetText(str)
            MsgBox(str, MsgBoxStyle.Information, "RS Editor")
        Catch ex As Exception
            StaticClasses.CommonFunction.PrintLogError(ex, "")
        End Try
    End Sub

#End Region

#End Region
#End Region
End Class
