' Evaluates setup prerequisite terms. A term is a string of "%%"-separated fields that tests
' registry values, files, OS version, architecture, MUI state or languages, hotfixes, running
' processes, command-line switches or placeholders. CheckTerms runs a list of terms joined by OR
' or AND. CheckLogic evaluates named logic items and stores their results, and CheckTermLogic then
' combines those items by name. Each single term passes through CheckActualTerm, which dispatches
' on its first field and also handles the "warning", "if ... Then" and "[name]" forms. The current
' term lives in shared fields read by every Check* method, failure messages accumulate in
' TermMessage with their ids tracked in a queue and a warning list, and several checks cache
' results in the template's TermsCache keyed by the full term text. CheckLogic must run before any
' term refers to a logic item by name.
Imports Microsoft.VisualBasic.Compatibility
Imports Siemens.Automation.Setup.RaSetup.StaticClasses
Imports Siemens.Automation.Setup.RaSetup.StaticClasses.CommonFunction
Imports Siemens.Automation.Setup.RaSetup.StaticClasses.PublicConst
Imports Common = Siemens.Automation.Setup.RaSetup.StaticClasses.CommonFunction

Namespace ParameterFiles
Friend NotInheritable Class Terms

#Region "Structures"

    ''' <summary>
    ''' Field positions of a registry term after splitting on "%%"; CheckRegistryTerm shifts every
    ''' position after Type by one when the Type field contains "term". Example:
    ''' "registry%%HKEY_LOCAL_MACHINE\SOFTWARE\App\Version%%REGSZ%%&gt;=%%2.0%%TermMessage3%%1" puts
    ''' the operator at 3, the message id at 5 and the must-exist flag at 6; the optional positions
    ''' 7 and 8 may follow.
    ''' </summary>
    Private Enum TermRegistryValues
        Type = 0
        RootKeyValue = 1
        ValueType = 2
        WantedOperator = 3
        CompareValue = 4
        TermMessage = 5
        MustExist = 6
        OsArchitectur = 7
        ActionsFalse = 8

    End Enum

    ''' <summary>
    ''' Field positions of a property-style term: name, operator, compare value, must-exist flag and
    ''' message id; CheckPlaceholder reads the same positions by number.
    ''' </summary>
    Private Enum TermPropertyValues
        Type = 0
        PropertyName = 1
        WantedOperator = 2
        CompareValue = 3
        MustExist = 4
        TermMessage = 5
    End Enum

    ''' <summary>
    ''' Field positions of an "os2" or "osif2" term; CheckOs2Term compares positions 1 to 4 as text
    ''' with the OS values and treats position 5 as either "MUI" or anything else.
    ''' </summary>
    Private Enum TermOs2Values
        Type = 0
        Major = 1
        Minor = 2
        CsdVersion = 3
        SuiteMask = 4
        Mui = 5
        TermMessage = 6
    End Enum


    ''' <summary>
    ''' Field positions of an "os" or "osif" term; the message id is the last field, which is why
    ''' CheckActualTerm calls AddMessage with a reduce position of 0 for it.
    ''' </summary>
    Private Enum TermOsValues
        Type = 0
        Major = 1
        Minor = 2
        CsdVersion = 3
        SuiteMask = 4
        TermMessage = 5
    End Enum

    ''' <summary>
    ''' Field positions of a "file" term; the message id sits one before the last field, matching
    ''' AddMessage's default reduce position of 1, and the last field is the must-exist flag read by
    ''' CheckFileTerm.
    ''' </summary>
    Private Enum TermFileValues
        Type = 0
        FullPath = 1
        WantedOperator = 2
        CompareValue = 3
        TermMessage = 4
        MustExist = 5
    End Enum
    ''' <summary>
    ''' Field positions of a "commandline" term: the switch text to look for, then EXIST or
    ''' NOTEXIST.
    ''' </summary>
    Private Enum TermCommandline
        Type = 0
        Command = 1
        WantedOperator = 2
    End Enum

    ''' <summary>
    ''' Field positions of an "allowedos" term, whose major version is compared with the OS major
    ''' version by RunOperator.
    ''' </summary>
    Private Enum TermAllowedOsValues
        Type = 0
        WantedOperator = 1
        Major = 2
        TermMessage = 3
    End Enum

    ''' <summary>
    ''' Field positions of an "allowedoslanguages" term; position 1 holds a comma-separated list of
    ''' languages.
    ''' </summary>
    Private Enum TermAllowedOsLanguages
        Type = 0
        Languages = 1
        TermMessage = 2
    End Enum

	''' <summary>
	''' Same layout for the support-language terms, which CheckAllowedSupportLanguagesTerm reads for
	''' both the allowed and the forbidden variant.
	''' </summary>
	Private Enum TermAllowedOsSupportLanguage
		Type = 0
		Languages = 1
		TermMessage = 2
	End Enum

#End Region

#Region "Public Properties"

	''' <summary>
	''' Set by CheckRegistryTerm on its value-compare path: True when the registry value was read
	''' and is non-empty, False when it is missing or empty; the EXIST and NOTEXIST paths leave it
	''' unchanged.
	''' </summary>
	Public Property SetupDependRegValueExist As Boolean = False
	''' <summary>
	''' Message text accumulated across checks. AddMessage and CheckTermLogic append lines to it,
	''' and a succeeding OR group restores the saved text, so only failures that decide the outcome
	''' stay in it.
	''' </summary>
	Public Property TermMessage As String = String.Empty

	''' <summary>
	''' Index of the _listTerms entry being evaluated; it is a field so that the unknown-key log in
	''' CheckActualTerm can print the current CheckTerms entry.
	''' </summary>
	Private _termCounter As Int32 = 0
	''' <summary>
	''' Fields of the term currently being checked, split on "%%". Every Check* method reads from it
	''' instead of taking parameters, so it must be set just before each CheckActualTerm call.
	''' </summary>
	Private _arrActualTerm As String()
	''' <summary>
	''' Full text of the current term, used in log lines and as the key into the template's
	''' TermsCache.
	''' </summary>
	Private _actualTerm As String = String.Empty
	''' <summary>
	''' Last message id parsed by AddMessage; the "warning" branch compares it before and after a
	''' nested check to learn whether a message was added.
	''' </summary>
	Private _termMsgId As Int32 = 0
	Private _listTerms As Siemens.Automation.Setup.RaSetup.Tools.ArrayString
	Private _listTermMessage As Siemens.Automation.Setup.RaSetup.Tools.ArrayString
	''' <summary>
	''' Ids of the messages handled so far. ExistTermMessage gates every append on AddWithExistTest
	''' of this list, and CheckTermLogic clears it at its start.
	''' </summary>
	Private ReadOnly _listTermQueue As Siemens.Automation.Setup.RaSetup.Tools.ArrayLong
	''' <summary>
	''' Ids of messages raised inside "warning" terms; ExistOnlyWarningMessages compares its count
	''' with the queue count.
	''' </summary>
	Private ReadOnly _listTermWarning As New Siemens.Automation.Setup.RaSetup.Tools.ArrayLong
	''' <summary>
	''' Number of fields that follow the message id in the current registry term, set by
	''' CheckRegistryTerm and passed to AddMessage. With 7, 8 or 9 fields it is 1, 2 or 3, so the
	''' last index minus it always lands on index 5.
	''' </summary>
	Private _registryReduceSize As Int32 = 0
	''' <summary>
	''' Logic items stored by CheckLogic. "[name]" operands in CheckActualTerm read their
	''' precomputed TermValue from here, so CheckLogic must run before any term that references a
	''' logic item.
	''' </summary>
	Private _listTermsLogicItems As Dictionary(Of String, SsfTermLogicItem)
	''' <summary>
	''' Latched to True when a failed registry term ends with "showtermdialog"; nothing in this
	''' class sets it back.
	''' </summary>
	Private _showTermDialog As Boolean = False
	''' <summary>
	''' Result of the most recent ExistOnlyWarningMessages call.
	''' </summary>
	Private _isOnlyWarningMessages As Boolean = False

	''' <summary>
	''' Setup template data passed in by each public method; it supplies the TermsCache, the
	''' placeholder list and the 8-digit version setting used by RunOperator.
	''' </summary>
	Private _mainTemplateData As Siemens.Automation.Setup.RaSetup.Main.MainTemplateData

	''' <summary>
	''' Exposes the id queue so callers can see which message ids were raised during the last
	''' evaluation.
	''' </summary>
	Public ReadOnly Property ListTermQueue() As Siemens.Automation.Setup.RaSetup.Tools.ArrayLong
		Get
			Return _listTermQueue
		End Get
	End Property

	Public ReadOnly Property ShowTermDialog() As Boolean
		Get
			Return _showTermDialog
		End Get
	End Property

	Public ReadOnly Property IsOnlyWarningMessages() As Boolean
		Get
			Return _isOnlyWarningMessages
		End Get
	End Property

#End Region

#Region "Public Methods"

    ''' <summary>
    ''' Both id lists start empty for each instance; the warning list, also created at its
    ''' declaration, is replaced here.
    ''' </summary>
    Public Sub New()
        _listTermQueue = New Siemens.Automation.Setup.RaSetup.Tools.ArrayLong
        _listTermWarning = New Siemens.Automation.Setup.RaSetup.Tools.ArrayLong
    End Sub

	''' <summary>
	''' Checks one ";"-separated term in which field 1 names the kind. Only "registry" is evaluated;
	''' any other kind is logged and counts as satisfied, and an exception returns False. The fields
	''' reach CheckRegistryTerm unchanged, so its offset applies only when field 0 contains "term".
	''' SetupDependRegValueExist reflects the registry read afterwards, and no message is added on
	''' failure.
	''' </summary>
	Public Function CheckOneTerm(ByRef term As String, _
								 ByRef mainTemplateData As Siemens.Automation.Setup.RaSetup.Main.MainTemplateData) As Boolean

		Try
			_mainTemplateData = mainTemplateData
			_arrActualTerm = term.Split(";"c)

			Select Case _arrActualTerm(1).ToLowerInvariant()
				Case "registry"
					CheckOneTerm = CheckRegistryTerm()
				Case Else
					Common.PrintLogError("Wrong termkey format in Setupdependence section.", term, "", Nothing)
					CheckOneTerm = True
			End Select


		Catch ex As Exception
			Common.PrintLogError("Terms", "CheckOneTerm", "", Nothing)
			CheckOneTerm = False
		End Try

	End Function

    ''' <summary>
    ''' Combines the logic items already evaluated by CheckLogic. Each logic's text is
    ''' "&lt;expression&gt;%%TermMessageN", where the expression joins "[name]" operands with " AND
    ''' " and " OR ", AND binding tighter and both splits ignoring case. Example: "[A] AND [B] OR
    ''' [C]%%TermMessage5" with A true, B false and C true adds message 5 while testing the first
    ''' group; C then succeeds and TermMessage is restored, so nothing remains. Returns the
    ''' accumulated TermMessage, or an empty string on an exception.
    ''' </summary>
    Public Function CheckTermLogic(ByVal listTermsLogics As Dictionary(Of String, SsfTermLogic), _
                                   ByVal listTermsLogicItems As Dictionary(Of String, SsfTermLogicItem), _
                                   ByVal listTermMessage As Siemens.Automation.Setup.RaSetup.Tools.ArrayString, _
                                   ByVal mainTemplateData As Siemens.Automation.Setup.RaSetup.Main.MainTemplateData) As String


        Dim ArrActualTermLogics As String()
        Dim arrTerms As String()
        Dim countLogicsOr As Int32 = 0
        Dim countLogicsAnd As Int32 = 0
        Dim checkValueandTerm As Boolean = False
        Dim checkValueorTerm As Boolean = False
        Dim saveTermMessage As String = String.Empty
        Dim actualTerm As String = String.Empty
        Dim tmpLogicInstance As SsfTermLogic
        Dim tmpLogicItemInstance As SsfTermLogicItem
        Dim arrActualLogic As String()
		Dim id As Int32 = 0

        Try
			_mainTemplateData = mainTemplateData

			' Clearing the queue lets every message id be added again during this pass.
			_listTermQueue.Clear()

            For Each tmpLogicInstance In listTermsLogics.Values
                If Not String.IsNullOrEmpty(tmpLogicInstance.TermLogic) Then
                    arrActualLogic = System.Text.RegularExpressions.Regex.Split(tmpLogicInstance.TermLogic, "%%", Text.RegularExpressions.RegexOptions.IgnoreCase Or Text.RegularExpressions.RegexOptions.CultureInvariant)

					' Only the part before the first "%%" is the expression; the part after it
					' holds the message id.
					arrTerms = System.Text.RegularExpressions.Regex.Split(arrActualLogic(0), " OR ", Text.RegularExpressions.RegexOptions.IgnoreCase Or Text.RegularExpressions.RegexOptions.CultureInvariant)

                    ' Saved so that a later successful OR group can undo the messages added by
                    ' failed groups.
                    saveTermMessage = TermMessage
                    checkValueandTerm = False
                    For countLogicsOr = 0 To arrTerms.Length - 1

						ArrActualTermLogics = System.Text.RegularExpressions.Regex.Split(arrTerms(countLogicsOr), " AND ", Text.RegularExpressions.RegexOptions.IgnoreCase Or Text.RegularExpressions.RegexOptions.CultureInvariant)

                        checkValueorTerm = True

                        For countLogicsAnd = 0 To ArrActualTermLogics.Length - 1
                            ' Removes the first and last character, i.e. the brackets of "[name]";
                            ' a name missing from listTermsLogicItems throws, and the whole call
                            ' then returns an empty string.
                            actualTerm = ArrActualTermLogics(countLogicsAnd).Substring(1, ArrActualTermLogics(countLogicsAnd).Length - 2)
                            tmpLogicItemInstance = listTermsLogicItems.Item(actualTerm)
                            checkValueorTerm = tmpLogicItemInstance.TermValue
                            If Not checkValueorTerm Then

								' The id is the text after "TermMessage" in the second part, so
								' "TermMessage5" gives 5. Messages are 1-based: id 5 reads entry
								' 4, and id 0 adds nothing.
								id = CType(arrActualLogic(1).Substring("TermMessage".Length), Int32)
								If ExistTermMessage(id) Then
									If id <> 0 Then
										If Not String.IsNullOrEmpty(_listTermMessage(id - 1)) Then
											TermMessage = TermMessage & Common.MakeMultipleLine(listTermMessage(id - 1)) & System.Environment.NewLine
											PrintLog("Add TermMessage=" & TermMessage)
										End If
									End If
								End If
                                ' The first false operand decides the AND group, so the remaining
                                ' operands are not looked up.
                                Exit For
                            End If
                        Next
                        ' One satisfied AND group satisfies the whole OR expression.
                        If checkValueorTerm Then
                            checkValueandTerm = True
                            Exit For
                        End If
                    Next
                    If checkValueandTerm Then
                        TermMessage = saveTermMessage
                    End If
                End If
            Next
            ' TermMessage is not reset at the start, so text left by earlier calls becomes part of
            ' the result.
            CheckTermLogic = TermMessage
        Catch ex As Exception
            Common.PrintLogError("Terms", "CheckTermLogic", "", Nothing)
            CheckTermLogic = String.Empty
        End Try
    End Function

    ''' <summary>
    ''' Evaluates every logic item's TermLogic, a chain of "%%"-field terms joined by " AND " inside
    ''' " OR " groups, with CheckActualTerm. It stores the outcome and the messages of the failed
    ''' terms in the item's TermValue and TermMessage. It also keeps the item dictionary and message
    ''' list in fields, which CheckActualTerm and AddMessage need for later "[name]" lookups and
    ''' message text. Returns False only when an exception escapes the loop.
    ''' </summary>
    Public Function CheckLogic(ByVal listTermsLogicItems As Dictionary(Of String, SsfTermLogicItem), _
                               ByVal listTermMessage As Siemens.Automation.Setup.RaSetup.Tools.ArrayString, _
                               ByVal mainTemplateData As Siemens.Automation.Setup.RaSetup.Main.MainTemplateData) As Boolean
        Dim arrTermsLogic As String()
        Dim arrTerms As String()
        Dim countLogicsOr As Int32 = 0
        Dim countLogicsAnd As Int32 = 0
        Dim checkValueandTerm As Boolean = False
        Dim checkValuneorTerm As Boolean = False
        Dim saveTermMessage As String = String.Empty
        Dim tmpLogicItemInstance As SsfTermLogicItem

        Try
            _listTermsLogicItems = listTermsLogicItems
            _listTermMessage = listTermMessage
			_mainTemplateData = mainTemplateData


            For Each tmpLogicItemInstance In listTermsLogicItems.Values
                ' VB Split with its default compare matches " OR " and " AND " case-sensitively,
                ' unlike the regex splitting in CheckTermLogic.
                arrTermsLogic = Split(tmpLogicItemInstance.TermLogic, " OR ")

                saveTermMessage = TermMessage
				checkValuneorTerm = False
                For countLogicsOr = 0 To arrTermsLogic.Length - 1
                    arrTerms = Split(arrTermsLogic(countLogicsOr), " AND ")

                    checkValueandTerm = True

					For countLogicsAnd = 0 To arrTerms.Length - 1
                        _actualTerm = arrTerms(countLogicsAnd)
                        _arrActualTerm = Split(_actualTerm, "%%")

                        ' Each operand goes through the full dispatcher, so failures add their
                        ' messages to TermMessage as they occur.
                        checkValueandTerm = CheckActualTerm(False)
                        If Not checkValueandTerm Then
                            Exit For
                        End If
                    Next
                    If checkValueandTerm Then
                        checkValuneorTerm = True
                        Exit For
                    End If
                Next
                ' A satisfied OR group drops the messages added by failed groups.
                If checkValuneorTerm Then
                    TermMessage = saveTermMessage
                End If


                tmpLogicItemInstance.TermValue = checkValuneorTerm
                tmpLogicItemInstance.TermMessage = TermMessage
                PrintLog("Logic =" & tmpLogicItemInstance.TermLogic)
                PrintLog("Logic Value=" & tmpLogicItemInstance.TermValue)
                PrintLog("Logic Message=" & tmpLogicItemInstance.TermMessage)
                ' Reset so that the next item's stored message holds only its own failures; the
                ' first item starts from whatever TermMessage held on entry.
                TermMessage = String.Empty
            Next
            CheckLogic = True

        Catch ex As Exception
            Common.PrintLogError("Terms", "CheckLogic", "", Nothing)
            CheckLogic = False
        End Try
    End Function

	''' <summary>
	''' Evaluates the term list: an entry with " OR " passes if any alternative passes, one with "
	''' AND " needs all parts, and other entries are single terms. Returns False when any entry
	''' fails or any message text was collected, unless ExistOnlyWarningMessages finds the warning
	''' list as long as the non-empty queue. An empty list returns True.
	''' </summary>
	Public Function CheckTerms(ByRef listTerms As Siemens.Automation.Setup.RaSetup.Tools.ArrayString, _
							   ByRef listTermMessage As Siemens.Automation.Setup.RaSetup.Tools.ArrayString, _
							   ByRef mainTemplateData As Siemens.Automation.Setup.RaSetup.Main.MainTemplateData) As Boolean

		Dim arrTerms As String()
		Dim countLogicsOr As Int32 = 0
		Dim saveTermMessage As String = String.Empty
		Dim checkValueandTerm As Boolean = False
		Dim checkValueorTerm As Boolean = False
		Dim checkValueTerm As Boolean = False
		Dim checkValueofallTerm As Boolean = False

		Try
			_listTerms = listTerms
			_listTermMessage = listTermMessage

			CheckTerms = True

			checkValueofallTerm = True

			_mainTemplateData = mainTemplateData

			If _listTerms.Count > 0 Then
				For _termCounter = 0 To _listTerms.Count - 1
					' OR is tested before AND, so an entry holding both is split on OR only, and
					' each alternative goes to CheckActualTerm as a single term.
					If _listTerms(_termCounter).IndexOf(" OR ", StringComparison.OrdinalIgnoreCase) <> -1 Then
						arrTerms = Split(listTerms.Item(_termCounter), " OR ")
						saveTermMessage = TermMessage
						checkValueorTerm = False


						For countLogicsOr = 0 To arrTerms.Length - 1
							' Empty pieces, such as those produced by a doubled separator, are
							' skipped.
							If Not String.IsNullOrEmpty(arrTerms(countLogicsOr)) Then
								_actualTerm = arrTerms(countLogicsOr)
								_arrActualTerm = Split(arrTerms(countLogicsOr), "%%")
								' Once one alternative passes the loop ends, so later alternatives
								' are neither checked nor able to add messages.
								If Not checkValueorTerm Then
									checkValueorTerm = CheckActualTerm(False)
								Else
									Exit For
								End If
							End If
						Next

						' checkValueofallTerm only moves from True to False, so one failed entry
						' fails the whole list.
						If checkValueofallTerm Then
							checkValueofallTerm = checkValueorTerm
						End If

						If checkValueorTerm Then
							TermMessage = saveTermMessage
						End If

					ElseIf _listTerms(_termCounter).IndexOf(" AND ", StringComparison.OrdinalIgnoreCase) <> -1 Then
						arrTerms = Split(_listTerms.Item(_termCounter), " AND ")
						saveTermMessage = TermMessage
						checkValueandTerm = True
						checkValueofallTerm = checkValueofallTerm AndAlso checkValueandTerm
						For countLogicsOr = 0 To arrTerms.Length - 1
							If Not String.IsNullOrEmpty(arrTerms(countLogicsOr)) Then
								_actualTerm = arrTerms(countLogicsOr)
								_arrActualTerm = Split(arrTerms(countLogicsOr), "%%")
								' After the first failure the remaining AND parts are skipped, so
								' only that failure adds a message.
								If checkValueandTerm Then
									checkValueandTerm = CheckActualTerm(False)
								End If
							End If
						Next

						If checkValueofallTerm Then
							checkValueofallTerm = checkValueandTerm
						End If

						' A fully satisfied AND group drops any messages added while checking it,
						' such as those of "warning" parts.
						If checkValueandTerm Then
							TermMessage = saveTermMessage
						End If
					Else

						' A single term keeps its messages whatever its result, so text from a
						' "warning" term survives here.
						_actualTerm = _listTerms.Item(_termCounter)
						_arrActualTerm = Split(_listTerms.Item(_termCounter), "%%")

						checkValueTerm = CheckActualTerm(False)
						If checkValueofallTerm Then
							checkValueofallTerm = checkValueTerm
						End If
					End If
				Next

				' Collected text fails the list even when every entry returned True, which is how
				' messages from "warning" terms reach the caller; ExistOnlyWarningMessages then
				' keeps the result True when the warning list and queue have the same non-zero
				' count.
				If (Not String.IsNullOrEmpty(TermMessage)) OrElse (Not checkValueofallTerm) Then
					If Not ExistOnlyWarningMessages() Then
						CheckTerms = False
					End If
				End If
			End If
		Catch ex As Exception
			Common.PrintLogError("Terms", "CheckTerms", "", Nothing)
			CheckTerms = False
		End Try
	End Function

#End Region

#Region "Private Methods"

	''' <summary>
	''' Appends the message whose id sits reducePosition fields before the last one. Example: for
	''' "file%%C:\a.dll%%&gt;=%%1.2%%TermMessage3%%1" the last index is 5 and the default 1 picks
	''' "TermMessage3"; Mid drops the 11-letter prefix, Val reads 3, and entry 2 of the message list
	''' is appended once ExistTermMessage admits id 3. With isNoMsg True, as for the condition of an
	''' "if" term, nothing is added and _termMsgId is left unchanged.
	''' </summary>
	Private Sub AddMessage(ByRef isNoMsg As Boolean, Optional ByVal reducePosition As Int32 = 1)
		Try
			If Not isNoMsg Then
				' Val yields 0 when no digits follow the prefix, and 0 means no message.
				_termMsgId = CType(Val(Mid(_arrActualTerm(UBound(_arrActualTerm) - reducePosition), Len("TermMessage") + 1)), Int32)
				If _termMsgId <> 0 Then
					If ExistTermMessage(_termMsgId) Then
						If Not String.IsNullOrEmpty(_listTermMessage(_termMsgId - 1)) Then
							TermMessage = TermMessage & Common.MakeMultipleLine(_listTermMessage(_termMsgId - 1)) & System.Environment.NewLine
							PrintLog("Add TermMessage=" & TermMessage)
						End If
					End If
				End If
			End If

		Catch ex As Exception
			Common.PrintLogError("Terms", "AddMessage", "", Nothing)
		End Try
	End Sub

	''' <summary>
	''' Evaluates the term in _arrActualTerm by dispatching on field 0 to a Check* method, adding
	''' the term's message through AddMessage on failure unless blnNoMsg is True. "osif" and "osif2"
	''' invert the OS checks without messages, and "warning" and "if" rebuild _arrActualTerm and
	''' recurse. Every successful branch jumps to the WarningHandling label and returns True.
	''' </summary>
	Private Function CheckActualTerm(Optional ByRef blnNoMsg As Boolean = False) As Boolean

		Dim duplicateArrays As String()
		Dim termMsgId As Int32 = 0
		Dim arrSaveOR As String()
		Dim counterOr As Int32 = 0
		Dim counterAnd As Int32 = 0
		Dim tmpLogicItemInstance As SsfTermLogicItem
		Dim actualTerm As String = String.Empty

		Try
			'check if Actual Term is a Logic in an operator term
			If _arrActualTerm(0).IndexOf("[logic", StringComparison.OrdinalIgnoreCase) <> -1 Then
				'cut brackets
				actualTerm = _arrActualTerm(0).Substring(1, _arrActualTerm(0).Length - 2)
				' Reads the item that CheckLogic stored; a name that is not there throws, and the
				' term then counts as failed.
				tmpLogicItemInstance = _listTermsLogicItems.Item(actualTerm)
				CheckActualTerm = tmpLogicItemInstance.TermValue()
			Else


				Select Case _arrActualTerm(0).ToLowerInvariant()

					Case "registry"
						If Not CheckRegistryTerm() Then
							' Registry terms vary in length, so _registryReduceSize, set by
							' CheckRegistryTerm, tells AddMessage how many fields follow the
							' message id.
							AddMessage(blnNoMsg, _registryReduceSize)
							CheckActualTerm = False
						Else
							GoTo WarningHandling
						End If

					Case "file"
						If Not CheckFileTerm() Then
							' File terms carry the must-exist flag after the message id, hence the
							' default offset of 1.
							AddMessage(blnNoMsg)
							CheckActualTerm = False
						Else
							GoTo WarningHandling
						End If

					Case "os"
						If Not CheckOsTerm() Then
							AddMessage(blnNoMsg, 0)
							CheckActualTerm = False
						Else
							GoTo WarningHandling
						End If
					Case "os2"
						If Not CheckOs2Term() Then
							AddMessage(blnNoMsg, 0)
							CheckActualTerm = False
						Else
							GoTo WarningHandling
						End If
					' Inverse of "os": passes when CheckOsTerm fails and never adds a message, so
					' it works as a condition; the underlying result is still cached by
					' CheckOsTerm.
					Case "osif"
						If Not CheckOsTerm() Then
							CheckActualTerm = True
							Exit Function
						Else
							CheckActualTerm = False
							Exit Function
						End If
					' Inverse of "os2": passes only when the OS matches every field of the term
					' exactly, and adds no message.
					Case "osif2"
						If Not CheckOs2Term() Then
							CheckActualTerm = True
							Exit Function
						Else
							CheckActualTerm = False
							Exit Function
						End If

					' Drops the "warning" field and checks the rest as an ordinary term. Example:
					' "warning%%file%%C:\a.dll%%EXIST%%%%TermMessage4%%1" checks the file term; if
					' the file is missing, _termMsgId becomes 4 and id 4 goes into the warning
					' list, provided it differs from the id held before. The nested result is
					' ignored and True is returned, so a warning never fails its entry and only
					' adds text.
					Case "warning"
						For counterOr = 1 To _arrActualTerm.Length - 1
							ReDim Preserve duplicateArrays(counterOr - 1)
							duplicateArrays(counterOr - 1) = _arrActualTerm(counterOr)
						Next
						_arrActualTerm = VB6.CopyArray(duplicateArrays)
						termMsgId = _termMsgId
						CheckActualTerm(False)
						If (termMsgId <> _termMsgId) Then
							_listTermWarning.AddWithExistTest(_termMsgId)
						End If
						CheckActualTerm = True
						Exit Function
					' Handles "if%%<condition fields>%%Then%%<action fields>". The fields up to
					' "Then" are checked as a term with messages suppressed; if that passes, the
					' fields after "Then" are checked with messages and their result is returned,
					' otherwise the if-term counts as satisfied. Example:
					' ["if","osmui","1","TermMessage2","Then","file",...] checks
					' "osmui%%1%%TermMessage2" silently, then the file term.
					Case "if"
						' The original fields are kept because _arrActualTerm is overwritten with
						' the condition before the recursive call.
						arrSaveOR = VB6.CopyArray(_arrActualTerm)

						For counterOr = 1 To _arrActualTerm.Length - 1
							If String.Equals(_arrActualTerm(counterOr), "Then", StringComparison.OrdinalIgnoreCase) = False Then
								ReDim Preserve duplicateArrays(counterOr - 1)
								duplicateArrays(counterOr - 1) = _arrActualTerm(counterOr)
							Else
								Exit For
							End If
						Next
						_arrActualTerm = VB6.CopyArray(duplicateArrays)
						If CheckActualTerm(True) Then
							ReDim duplicateArrays(0)
							counterAnd = 1
							_arrActualTerm = VB6.CopyArray(arrSaveOR)
							' counterOr still holds the index of "Then" from the first loop, so
							' copying resumes there and skips the "Then" field itself.
							For counterOr = counterOr To _arrActualTerm.Length - 1
								If String.Equals(_arrActualTerm(counterOr), "Then", StringComparison.OrdinalIgnoreCase) = False Then
									ReDim Preserve duplicateArrays(counterAnd - 1)
									duplicateArrays(counterAnd - 1) = _arrActualTerm(counterOr)
									counterAnd = counterAnd + 1
								End If
							Next
							_arrActualTerm = VB6.CopyArray(duplicateArrays)
							CheckActualTerm = CheckActualTerm(False)
						Else
							GoTo WarningHandling
						End If
					Case "allowedos"
						If Not CheckAllowedOsTerm() Then
							AddMessage(blnNoMsg, 0)
							CheckActualTerm = False
						Else
							GoTo WarningHandling
						End If
					Case "allowedoslanguages"
						If Not CheckAllowedOsLanguagesTerm() Then
							AddMessage(blnNoMsg, 0)
							CheckActualTerm = False
						Else
							GoTo WarningHandling
						End If
					Case "allowedsupportlanguages"
						If Not CheckAllowedSupportLanguagesTerm() Then
							AddMessage(blnNoMsg, 0)
							CheckActualTerm = False
						Else
							GoTo WarningHandling
						End If
					Case "forbiddensupportlanguages"
						If CheckAllowedSupportLanguagesTerm() Then
							AddMessage(blnNoMsg, 0)
							CheckActualTerm = False
						Else
							GoTo WarningHandling

						End If

					Case "osarchitectur"
						If Not CheckOsArchitecturTerm() Then
							AddMessage(blnNoMsg, 0)
							CheckActualTerm = False
						Else
							GoTo WarningHandling
						End If
					Case "osmui"
						If Not CheckOsmuiTerm() Then
							AddMessage(blnNoMsg, 0)
							CheckActualTerm = False
						Else
							GoTo WarningHandling
						End If
					Case "vistahotfix"
						If Not CheckVistaHotfix() Then
							AddMessage(blnNoMsg, 0)
							CheckActualTerm = False
						Else
							GoTo WarningHandling
						End If
					Case "wmihotfix"
						If Not CheckWmiHotfix() Then
							AddMessage(blnNoMsg, 0)
							CheckActualTerm = False
						Else
							GoTo WarningHandling
						End If

					Case "process"
						If Not CheckProcess() Then
							AddMessage(blnNoMsg, 0)
							CheckActualTerm = False
						Else
							GoTo WarningHandling
						End If

					Case "commandline"
						If Not CheckCommandline() Then
							AddMessage(blnNoMsg, 0)
							CheckActualTerm = False
						Else
							GoTo WarningHandling
						End If


					Case "placeholder"
						If Not CheckPlaceholder() Then
							AddMessage(blnNoMsg, 0)
							CheckActualTerm = False
						Else
							GoTo WarningHandling
						End If


					' Unknown keys are logged with the current CheckTerms entry and then fall into
					' WarningHandling, so they count as satisfied rather than failed.
					Case Else
						PrintLog(ListRsNeededConstNames.Item(RsNeededConstNames.MessageStart) & _
								 "Wrong termkey format: (" & _listTerms.Item(_termCounter) & ") in terms section." & Environment.NewLine & _
								 ListRsNeededConstNames.Item(RsNeededConstNames.MessageEnd))
' Shared exit for every satisfied branch, reached by GoTo from the cases above.
WarningHandling:
                        Return True

                End Select
			End If
		Catch ex As Exception
			Common.PrintLogError("Terms", "CheckActualTerm", "", Nothing)
			CheckActualTerm = False
		End Try
	End Function
    ''' <summary>
    ''' Looks up the user-defined placeholder named in field 1 in the setup ini data. An empty value
    ''' is judged by field 4: "mustexist" or "1" fails, "mustnotexist" or "0" passes, and any other
    ''' text fails. A non-empty value is compared with field 3 using the operator in field 2. An
    ''' exception returns False.
    ''' </summary>
    Private Function CheckPlaceholder() As Boolean
        Try
            Dim tmpPlaceholderUserDef As SetupsIniPlaceholderUserDef
            tmpPlaceholderUserDef = _mainTemplateData.Setupsini.ListPlaceholderUserDef.Item(_arrActualTerm(1))
            If String.IsNullOrEmpty(tmpPlaceholderUserDef.PropValue) Then

                Select Case _arrActualTerm(4).ToLowerInvariant()
                    Case "mustexist", "1"
                        PrintLog("Placeholder Term. The term value " & _arrActualTerm(1) & " is not satisfied.")
                        Return False
                    Case "mustnotexist", "0"
                        PrintLog("Placeholder Term. The term value " & _arrActualTerm(1) & " is satisfied.")
                        Return True
                End Select
            Else
                ' The term's compare value is passed first and the placeholder's value second, the
                ' same order the other checks use for installed values.
                If RunOperator(_arrActualTerm(2), tmpPlaceholderUserDef.PropValue, _arrActualTerm(3)) Then
                    PrintLog("Placeholder Term. The term value " & _arrActualTerm(1) & " is satisfied.")
                    Return True
                Else
                    PrintLog("Placeholder Term. The term value " & _arrActualTerm(1) & " is not satisfied.")
                    Return False
                End If
            End If
            Return False
        Catch ex As Exception
            Common.PrintLogError("Terms", "CheckPlaceholder", "", Nothing)
            Return False
        End Try
    End Function

	''' <summary>
	''' Passes when any entry of the comma-separated list in field 1 matches the OS language and
	''' country, taken as ISO 639 and ISO 3166 names and tested by
	''' LanguageHandling.CheckOsLanguageTerm. An empty list fails, and the result is not cached.
	''' </summary>
	Private Function CheckAllowedOsLanguagesTerm() As Boolean

		Dim arrActualLanguages As String()
		Dim counterNr As Int32 = 0
		Dim localInfoHandling As New Siemens.Automation.Setup.RaSetup.Language.LocalInfoHandling
		Dim LanguagehandleTerm As New Siemens.Automation.Setup.RaSetup.Language.LanguageHandling
		Dim langaugeISOName As String = String.Empty
		Dim languageCountryISOName As String = String.Empty

		Try

			CheckAllowedOsLanguagesTerm = False
			If Not String.IsNullOrEmpty(_arrActualTerm(1)) Then
				arrActualLanguages = Split(_arrActualTerm(1), ",")
				langaugeISOName = localInfoHandling.GetLanguageNameIso639(False)
				languageCountryISOName = localInfoHandling.GetCountryNameIso3166(False)
				For counterNr = 0 To arrActualLanguages.Length - 1
					CheckAllowedOsLanguagesTerm = LanguagehandleTerm.CheckOsLanguageTerm(arrActualLanguages(counterNr), langaugeISOName, languageCountryISOName)
					If CheckAllowedOsLanguagesTerm = True Then
						Exit For
					End If
				Next
				If CheckAllowedOsLanguagesTerm Then
					PrintLog("AllowedOSLanguages Term. The term value " & _arrActualTerm(1) & " is satisfied.")
				Else
					PrintLog("AllowedOSLanguages Term. The term value " & _arrActualTerm(1) & " is not satisfied.")
				End If
			Else
				PrintLog("AllowedOSLanguages Term. The term value " & _arrActualTerm(1) & " is not satisfied. No Language parametrized")
			End If

		Catch ex As Exception
			Common.PrintLogError("Terms", "CheckAllowedOSLanguagesTerm", "", Nothing)
			CheckAllowedOsLanguagesTerm = False
		End Try
	End Function

	''' <summary>
	''' Tests whether the switch in field 1 occurs anywhere in the process's command-line arguments
	''' returned by Command(), ignoring case, and applies EXIST or NOTEXIST. Example: with arguments
	''' "/silent /log", the term "commandline%%/SILENT%%EXIST" passes, and "/sil" would also match
	''' as a substring. Any other operator text passes.
	''' </summary>
	Private Function CheckCommandline() As Boolean
        Try

			Dim cmdLine As String = Command()


			Dim termCommand As String = String.Empty
			Dim termOperator As String = String.Empty

			termCommand = _arrActualTerm(TermCommandline.Command)
			termOperator = _arrActualTerm(TermCommandline.WantedOperator)

			If cmdLine.IndexOf(termCommand, StringComparison.OrdinalIgnoreCase) <> -1 Then
				If String.Equals(termOperator, "EXIST", StringComparison.OrdinalIgnoreCase) Then
					Return True
				ElseIf String.Equals(termOperator, "NOTEXIST", StringComparison.OrdinalIgnoreCase) Then
                    PrintLog("Commandline Term. The term value " & _actualTerm & " is not satisfied.")
					Return False
				End If
			Else
				If String.Equals(termOperator, "EXIST", StringComparison.OrdinalIgnoreCase) Then
                    PrintLog("Commandline Term. The term value " & _actualTerm & " is not satisfied.")
					Return False
				ElseIf String.Equals(termOperator, "NOTEXIST", StringComparison.OrdinalIgnoreCase) Then
                    Return True
                End If
            End If
            Return True
        Catch ex As Exception
            Common.PrintLogError("Terms", "CheckCommandline", "", Nothing)
            CheckCommandline = False
            Exit Function
        End Try
    End Function


	''' <summary>
	''' Compares field 2 with the OS major version using the operator in field 1, passing the term
	''' value as the first operand of RunOperator. Not cached.
	''' </summary>
	Private Function CheckAllowedOsTerm() As Boolean

		Try

			If RunOperator(_arrActualTerm(TermAllowedOsValues.WantedOperator), _arrActualTerm(TermAllowedOsValues.Major), _
			  PublicInstances.POsExtensions.OsMajorVersion.ToString()) Then
				PrintLog("AllowedOS Term. The term " & _actualTerm & " is satisfied.")
				Return True
			Else
				PrintLog("AllowedOS Term. The term " & _actualTerm & " is not satisfied.")
				Return False
			End If

		Catch ex As Exception
			Common.PrintLogError("Terms", "CheckAllowedOSTerm", "", Nothing)
			CheckAllowedOsTerm = False
		End Try
	End Function

	''' <summary>
	''' Works like CheckAllowedOsLanguagesTerm, but the language and country come from the
	''' system-supported code page instead of the OS locale. The result, pass or fail, is cached
	''' under the full term text, so repeated checks of the same term skip the lookups.
	''' "forbiddensupportlanguages" uses this result inverted.
	''' </summary>
	Private Function CheckAllowedSupportLanguagesTerm() As Boolean

		Dim arrActualLanguages As String()
		Dim counterNr As Int32 = 0
		Dim localInfoHandling As New Siemens.Automation.Setup.RaSetup.Language.LocalInfoHandling
		Dim LanguagehandleTerm As New Siemens.Automation.Setup.RaSetup.Language.LanguageHandling

		Dim langaugeISOName As String = String.Empty
		Dim languageCountryISOName As String = String.Empty
		Dim systemSupportedCodepage As String = String.Empty

		Try

			CheckAllowedSupportLanguagesTerm = False

			If _mainTemplateData.TermsCache.ExistTerm(_actualTerm) Then
				CheckAllowedSupportLanguagesTerm = _mainTemplateData.TermsCache.GetTermValue(_actualTerm)

				If Not CheckAllowedSupportLanguagesTerm Then
					PrintLog("AllowedSupportLanguages Term Cache. The term value " & _arrActualTerm(1) & " is not satisfied.")
				End If
			Else


				' An empty language list fails and is cached as failed.
				If Not String.IsNullOrEmpty(_arrActualTerm(1)) Then
					arrActualLanguages = _arrActualTerm(1).Split(","c)
					systemSupportedCodepage = localInfoHandling.GetSystemSupportedCodepage()
					langaugeISOName = LanguagehandleTerm.GetLanguageIso639(systemSupportedCodepage)
					languageCountryISOName = LanguagehandleTerm.GetLanguageCountryIso3166(systemSupportedCodepage)
					For counterNr = 0 To arrActualLanguages.Length - 1
						CheckAllowedSupportLanguagesTerm = LanguagehandleTerm.CheckOsLanguageTerm(arrActualLanguages(counterNr), langaugeISOName, languageCountryISOName)
						If CheckAllowedSupportLanguagesTerm = True Then
							Exit For
						End If
					Next
					If CheckAllowedSupportLanguagesTerm Then
						PrintLog("AllowedSupportLanguages Term. The term value " & _arrActualTerm(1) & " is satisfied.")
					Else
						PrintLog("AllowedSupportLanguages Term. The term value " & _arrActualTerm(1) & " is not satisfied.")
					End If
				Else
					PrintLog("AllowedSupportLanguages Term. The term value " & _arrActualTerm(1) & " is not satisfied. No Language parametrized")
				End If

				_mainTemplateData.TermsCache.AddTerm(_actualTerm, CheckAllowedSupportLanguagesTerm)

			End If

		Catch ex As Exception
			Common.PrintLogError("Terms", "CheckAllowedOSLanguagesTerm", "", Nothing)
			CheckAllowedSupportLanguagesTerm = False
		End Try
	End Function

	''' <summary>
	''' Resolves placeholders in the path in field 1. An existing file passes "exist", fails
	''' "notexist", and otherwise has its file version compared with field 3 by RunOperator. A
	''' missing file passes "notexist"; for other operators the last field decides: 1 fails, any
	''' other number passes, and non-numeric text throws and returns False without caching. Results
	''' are cached by the full term text.
	''' </summary>
	Private Function CheckFileTerm() As Boolean
		Dim fullpath As String = String.Empty
		Dim versionInfo As New Siemens.Automation.Setup.RaSetup.SystemClass.VersionInfo
		Const mustExist As String = "exist"
		Const mustNotExist As String = "notexist"

        Try
            CheckFileTerm = True

			If _mainTemplateData.TermsCache.ExistTerm(_actualTerm) Then
				CheckFileTerm = _mainTemplateData.TermsCache.GetTermValue(_actualTerm)

				If Not CheckFileTerm Then
					PrintLog("File Term Cache: The term value " & _actualTerm & " is not satisfied.")
				End If
			Else


				fullpath = PublicInstances.PPlaceholder.CheckForPlaceholder(_arrActualTerm(1), False)
				If System.IO.File.Exists(fullpath) Then
					versionInfo.GetFileInfo(fullpath)

					Select Case CType(_arrActualTerm(TermFileValues.WantedOperator), String).ToLowerInvariant()
						Case mustExist
							CheckFileTerm = True
						Case mustNotExist
							PrintLog("File Term: The term value " & _actualTerm & " is not satisfied.")
							CheckFileTerm = False
						Case Else
							If Not RunOperator(_arrActualTerm(TermFileValues.WantedOperator), _arrActualTerm(TermFileValues.CompareValue), versionInfo.FileVersion) Then
								PrintLog("File Term: The term value " & _actualTerm & " is not satisfied.")
								CheckFileTerm = False
							End If
					End Select
				Else
					If Not String.Equals(_arrActualTerm(TermFileValues.WantedOperator), "NOTEXIST", StringComparison.OrdinalIgnoreCase) Then
						If CType(_arrActualTerm(_arrActualTerm.Length - 1), Int32) = 1 Then
							PrintLog("File Term: The term value " & _actualTerm & " is not satisfied.")
							CheckFileTerm = False
						End If
					End If
				End If

				_mainTemplateData.TermsCache.AddTerm(_actualTerm, CheckFileTerm)

			End If

		Catch ex As Exception
			Common.PrintLogError("Terms", "CheckFileTerm", "", Nothing)
			CheckFileTerm = False
		End Try
	End Function

	''' <summary>
	''' Rejects one exact OS: returns False only when fields 1 to 4 equal the OS major, minor, CSD
	''' and suite-mask values as text, ignoring case, and the MUI state matches whether field 5 is
	''' "MUI"; any difference returns True. Example: "os2%%6%%1%%%%%%MUI%%TermMessage2" fails only
	''' on a 6.1 MUI system whose CSD and suite-mask values compare equal to the empty fields. Not
	''' cached.
	''' </summary>
	Private Function CheckOs2Term() As Boolean
		Dim osIsMUI As Boolean = False

		Try

			If String.Equals(_arrActualTerm(TermOs2Values.Mui), "MUI", StringComparison.OrdinalIgnoreCase) Then
				osIsMUI = True
			Else
				osIsMUI = False
			End If

			If String.Equals(_arrActualTerm(TermOs2Values.Major), PublicInstances.POsExtensions.OsMajorVersion, StringComparison.OrdinalIgnoreCase) AndAlso _
			String.Equals(_arrActualTerm(TermOs2Values.Minor), PublicInstances.POsExtensions.OsMinorVersion, StringComparison.OrdinalIgnoreCase) AndAlso _
			String.Equals(_arrActualTerm(TermOs2Values.CsdVersion), PublicInstances.POsExtensions.OsCsdVersion, StringComparison.OrdinalIgnoreCase) AndAlso _
			String.Equals(_arrActualTerm(TermOs2Values.SuiteMask), PublicInstances.POsExtensions.OsSuiteMask, StringComparison.OrdinalIgnoreCase) AndAlso _
			osIsMUI = PublicInstances.POsExtensions.OsIsMui Then
				PrintLog("OS Term=" & _arrActualTerm(1) & "." & _arrActualTerm(2) & "." & _arrActualTerm(3) & "." & _arrActualTerm(4) & " is not satisfied.")
				Return False
			End If
			Return True
		Catch ex As Exception
			Common.PrintLogError("Terms", "CheckOS2Term", "", Nothing)
			CheckOs2Term = False
		End Try
	End Function

	''' <summary>
	''' Field 1 "32-bit" passes on x86 and "64-bit" on x64, ignoring case; any other text fails.
	''' </summary>
	Private Function CheckOsArchitecturTerm() As Boolean

        Try
			Select Case CType(_arrActualTerm(1), String).ToLowerInvariant()
				Case "32-bit"
					If PublicInstances.POsExtensions.OsArchitectur = Siemens.Automation.Setup.RaSetup.SystemClass.OsEnums.OsArchitectur.X86 Then
						PrintLog("OSArchitectur Term. The OS is a 32-Bit Version.")
						Return True
					Else
						PrintLog("OSArchitectur Term: " & _actualTerm & " is not satisfied.")
					End If
				Case "64-bit"
					If PublicInstances.POsExtensions.OsArchitectur = Siemens.Automation.Setup.RaSetup.SystemClass.OsEnums.OsArchitectur.X64 Then
						PrintLog("OSArchitectur Term. The OS is a 64-Bit Version.")
						Return True
					Else
						PrintLog("OSArchitectur Term: " & _actualTerm & " is not satisfied.")
					End If
			End Select
			Return False
		Catch ex As Exception
			Common.PrintLogError("Terms", "CheckOSArchitecturTerm", "", Nothing)
			CheckOsArchitecturTerm = False
		End Try
	End Function

	''' <summary>
	''' Reads field 1 as a number: 0 passes on a non-MUI system, and any other number passes on a
	''' MUI system. Non-numeric text throws and returns False.
	''' </summary>
	Private Function CheckOsmuiTerm() As Boolean

		Try
			If CType(_arrActualTerm(1), Int32) = 0 Then

                If Not PublicInstances.POsExtensions.OsIsMui Then
                    PrintLog("OSMUI Term is True.")
                    Return True
                Else
                    PrintLog("OSMUI Term: " & _actualTerm & " is not satisfied.")
                End If
            Else
                If PublicInstances.POsExtensions.OsIsMui Then
                    PrintLog("OSMUI Term is True.")
                    Return True
                Else
                    PrintLog("OSMUI Term: " & _actualTerm & " is not satisfied.")
                End If
            End If
            Return False
        Catch ex As Exception
            Common.PrintLogError("Terms", "CheckOSMUITerm", "", Nothing)
            CheckOsmuiTerm = False
        End Try
    End Function

	''' <summary>
	''' Rejects a matching OS. The result is False when fields 1 and 2 equal the OS major and minor
	''' versions and the CSD and suite-mask fields are each either empty or equal to the OS value,
	''' so empty fields act as wildcards; every other case is True. Example:
	''' "os%%6%%1%%%%%%TermMessage2" fails on any 6.1 system. Results are cached by term text.
	''' </summary>
	Private Function CheckOsTerm() As Boolean

		Dim donotExec As Boolean

		Try
			CheckOsTerm = True

			If _mainTemplateData.TermsCache.ExistTerm(_actualTerm) Then
				CheckOsTerm = _mainTemplateData.TermsCache.GetTermValue(_actualTerm)
			Else
				' First level: any mismatch among the four fields leads further in, while a full
				' match falls to the Else and sets donotExec.
				If Not String.Equals(_arrActualTerm(TermOsValues.Major), PublicInstances.POsExtensions.OsMajorVersion, StringComparison.OrdinalIgnoreCase) OrElse _
				   Not String.Equals(_arrActualTerm(TermOsValues.Minor), PublicInstances.POsExtensions.OsMinorVersion, StringComparison.OrdinalIgnoreCase) OrElse _
				   Not String.Equals(_arrActualTerm(TermOsValues.CsdVersion), PublicInstances.POsExtensions.OsCsdVersion, StringComparison.OrdinalIgnoreCase) OrElse _
				   Not String.Equals(_arrActualTerm(TermOsValues.SuiteMask), PublicInstances.POsExtensions.OsSuiteMask, StringComparison.OrdinalIgnoreCase) Then
					' Second level: major and minor match with both optional fields empty, which
					' sets donotExec in the Else.
					If Not String.Equals(_arrActualTerm(TermOsValues.Major), PublicInstances.POsExtensions.OsMajorVersion, StringComparison.OrdinalIgnoreCase) OrElse _
					   Not String.Equals(_arrActualTerm(TermOsValues.Minor), PublicInstances.POsExtensions.OsMinorVersion, StringComparison.OrdinalIgnoreCase) OrElse _
					   Not String.IsNullOrEmpty(_arrActualTerm(TermOsValues.CsdVersion)) OrElse _
					   Not String.IsNullOrEmpty(_arrActualTerm(TermOsValues.SuiteMask)) Then

						' Third level: major, minor and CSD match with an empty suite-mask field,
						' which sets donotExec in the Else; otherwise the next line covers an
						' empty CSD field with a matching suite mask.
						If Not String.Equals(_arrActualTerm(TermOsValues.Major), PublicInstances.POsExtensions.OsMajorVersion, StringComparison.OrdinalIgnoreCase) OrElse _
						   Not String.Equals(_arrActualTerm(TermOsValues.Minor), PublicInstances.POsExtensions.OsMinorVersion, StringComparison.OrdinalIgnoreCase) OrElse _
						   Not String.Equals(_arrActualTerm(TermOsValues.CsdVersion), PublicInstances.POsExtensions.OsCsdVersion, StringComparison.OrdinalIgnoreCase) OrElse _
						   Not String.IsNullOrEmpty(_arrActualTerm(TermOsValues.SuiteMask)) Then

							donotExec = String.Equals(_arrActualTerm(TermOsValues.Major), PublicInstances.POsExtensions.OsMajorVersion, StringComparison.OrdinalIgnoreCase) AndAlso _
							   String.Equals(_arrActualTerm(TermOsValues.Minor), PublicInstances.POsExtensions.OsMinorVersion, StringComparison.OrdinalIgnoreCase) AndAlso _
							   String.IsNullOrEmpty(_arrActualTerm(TermOsValues.CsdVersion)) AndAlso _
							   String.Equals(_arrActualTerm(TermOsValues.SuiteMask), PublicInstances.POsExtensions.OsSuiteMask, StringComparison.OrdinalIgnoreCase)
						Else
							donotExec = True
						End If
					Else
						donotExec = True
					End If
				Else
					donotExec = True
				End If
				If donotExec Then
					CheckOsTerm = False
				End If

				_mainTemplateData.TermsCache.AddTerm(_actualTerm, CheckOsTerm)

			End If

			' Also logged for cached results.
			If Not CheckOsTerm Then
				PrintLog("OS Term=" & _arrActualTerm(1) & "." & _arrActualTerm(2) & "." & _arrActualTerm(3) & "." & _arrActualTerm(4) & " is not satisfied")
			End If


		Catch ex As Exception
			Common.PrintLogError("Terms", "CheckOSTerm", "", Nothing)
			CheckOsTerm = False
		End Try
	End Function

	''' <summary>
	''' Looks for the process named in field 2 through WindowHandling.CallFindProcess: "FORBIDDEN"
	''' passes when it is not found and "REQUIRED" passes when it is. Any other mode text fails, is
	''' logged and exits before caching.
	''' </summary>
	Private Function CheckProcess() As Boolean
		Dim win32Check As New Siemens.Automation.Setup.RaSetup.SystemClass.WindowHandling
		Dim blnMsgBoxExists As Boolean = False

		Try

			If _mainTemplateData.TermsCache.ExistTerm(_actualTerm) Then
				CheckProcess = _mainTemplateData.TermsCache.GetTermValue(_actualTerm)
			Else
				blnMsgBoxExists = win32Check.CallFindProcess(_arrActualTerm(2))
				Select Case _arrActualTerm(1).ToUpperInvariant()
					Case "FORBIDDEN"
						CheckProcess = Not blnMsgBoxExists
					Case "REQUIRED"
						CheckProcess = blnMsgBoxExists
					Case Else
						CheckProcess = False
						PrintLog(ListRsNeededConstNames.Item(RsNeededConstNames.MessageStart) & "The Processterm has a wrong format: " & _actualTerm & Environment.NewLine & ListRsNeededConstNames.Item(RsNeededConstNames.MessageEnd))
						Exit Function
				End Select
				_mainTemplateData.TermsCache.AddTerm(_actualTerm, CheckProcess)

			End If

			If Not CheckProcess Then
				PrintLog("Processterm: " & _actualTerm & " is not satisfied.")
			End If


		Catch ex As Exception
			Common.PrintLogError("Terms", "CheckProcess", "", Nothing)
			CheckProcess = False
		End Try
	End Function

	''' <summary>
	''' Checks the registry value named by the last segment of the path field. The key path must
	''' start with HKEY_LOCAL_MACHINE, HKEY_CURRENT_USER or HKEY_USERS and the value type must be
	''' REGSZ or REGDWORD, otherwise the term fails. EXIST and NOTEXIST test only presence; any
	''' other operator reads the value as a string and compares it with the " $OR$ "-separated
	''' alternatives. The method also sets _registryReduceSize for AddMessage and may latch
	''' _showTermDialog. Not cached.
	''' </summary>
	Private Function CheckRegistryTerm() As Boolean

		Dim actReg As New Tools.Registry(Tools.Registry.RegView.ModeSameAsApplication)
		Dim arrRegistrythings() As String
		Dim regRootPath As String = String.Empty
		Dim regValueExisting As String = String.Empty
		Dim regValueToCompare As String = String.Empty
		Dim arrWantedValue As String()
		Dim counter As Int32
		Dim offsetFirstUnderline As Int16
		Dim osArchitectur As Boolean = False

		Try

			' Reset for every term so that a value left by an earlier, longer term is not reused.
			_registryReduceSize = 1
			CheckRegistryTerm = True

			' A Type field containing "term" moves every following field one place to the right.
			If _arrActualTerm(TermRegistryValues.Type).IndexOf("term", StringComparison.OrdinalIgnoreCase) = -1 Then
				offsetFirstUnderline = 0
			Else
				offsetFirstUnderline = 1
			End If

			' A leading backslash is dropped so that the hive name becomes the first segment.
			If _arrActualTerm(1 + offsetFirstUnderline).StartsWith("\") Then
				arrRegistrythings = _arrActualTerm(1 + offsetFirstUnderline).Substring(1).Split("\"c)
			Else
				arrRegistrythings = _arrActualTerm(1 + offsetFirstUnderline).Split("\"c)
			End If

			Select Case CType(arrRegistrythings(0), String).ToUpperInvariant()
				Case "HKEY_LOCAL_MACHINE"
				Case "HKEY_CURRENT_USER"
				Case "HKEY_USERS"
				Case Else
					Common.PrintLogError("The Registrykey has a wrong format: ", _actualTerm, "", Nothing)
					Return False
			End Select

			' Example: "HKEY_LOCAL_MACHINE\SOFTWARE\App\Version" gives the key path
			' "HKEY_LOCAL_MACHINE\SOFTWARE\App\" and the value name "Version".
			For counter = 0 To arrRegistrythings.Length - 2
				regRootPath = regRootPath & arrRegistrythings(counter) & "\"
			Next


			actReg.SetRegPath(regRootPath, Setup.Core.Tools.RegistryEx.MsiRootKey.msiHKEY_LOCAL_MACHINE)

            ' The architecture field is present when the term has at least 8 fields (9 with the
            ' offset), which puts the message id two places before the end. A value of 1 passes
            ' True to SetRegView, and any other number passes False.
            If _arrActualTerm.Length - 1 >= TermRegistryValues.OsArchitectur + offsetFirstUnderline Then
				_registryReduceSize = 2
				If CType(_arrActualTerm(TermRegistryValues.OsArchitectur + offsetFirstUnderline), Int32) = 1 Then
					osArchitectur = True
				End If
			End If

			actReg.SetRegView(osArchitectur)

			Select Case CType(_arrActualTerm(2 + offsetFirstUnderline), String).ToUpperInvariant()
				Case "REGSZ", "REGDWORD"
					Select Case CType(_arrActualTerm(3 + offsetFirstUnderline), String).ToUpperInvariant()
						Case "EXIST"
							If actReg.ValueExists(arrRegistrythings(arrRegistrythings.Length - 1)) Then
								CheckRegistryTerm = True
							Else
								CheckRegistryTerm = False
                                PrintLog("RegistryTerm: The term value " & _actualTerm & " is not satisfied.")
							End If
						Case "NOTEXIST"
							If actReg.ValueExists(arrRegistrythings(arrRegistrythings.Length - 1)) Then
								CheckRegistryTerm = False
                                PrintLog("RegistryTerm: The term value " & _actualTerm & " is not satisfied.")
							Else
								CheckRegistryTerm = True
							End If
						Case Else
							regValueExisting = actReg.GetValue(Of String)(arrRegistrythings(arrRegistrythings.Length - 1), Nothing)
							If Not String.IsNullOrEmpty(regValueExisting) Then
								SetupDependRegValueExist = True
								' Any alternative that satisfies the operator passes the term, and
								' an empty alternative passes on its own. Example: the compare
								' field "1.0 $OR$ 2.0" with operator "=" tests both values against
								' the stored value.
								arrWantedValue = Split(_arrActualTerm(4 + offsetFirstUnderline), " $OR$ ")
								CheckRegistryTerm = False
								For counter = 0 To arrWantedValue.Length - 1
									regValueToCompare = arrWantedValue(counter)

									If Not String.IsNullOrEmpty(regValueToCompare) Then
										If RunOperator(_arrActualTerm(3 + offsetFirstUnderline), regValueToCompare, regValueExisting) Then
											CheckRegistryTerm = True
										End If
									Else
										'Registry Value Term without compare Value
										CheckRegistryTerm = True
									End If
								Next
								If Not CheckRegistryTerm Then
									PrintLog("RegistryTerm. The term value " & _actualTerm & " is not satisfied.")
								End If
							Else
								SetupDependRegValueExist = False
                                ' A missing or empty value fails only when the must-exist field is
                                ' 1, so "...%%>=%%2.0%%TermMessage3%%0" passes when the value is
                                ' absent; a non-numeric flag throws and returns False.
                                If (CType(_arrActualTerm(6 + offsetFirstUnderline), Int32) = 1) Then
                                    PrintLog("RegistryTerm: The term value " & _actualTerm & " is not satisfied.")
                                    CheckRegistryTerm = False
								End If
							End If
					End Select
				Case Else
                    PrintLog(ListRsNeededConstNames.Item(RsNeededConstNames.MessageStart) & "The Registrykey has a wrong format: " & _actualTerm & Environment.NewLine & ListRsNeededConstNames.Item(RsNeededConstNames.MessageEnd))
					CheckRegistryTerm = False
			End Select

			If Not CheckRegistryTerm Then
				' The action field counts only when it is exactly the last field (9 fields, or 10
				' with the offset); it also places the message id three positions before the end.
				If _arrActualTerm.Length - 1 = TermRegistryValues.ActionsFalse + offsetFirstUnderline Then
					_registryReduceSize = 3
					Select Case CType(_arrActualTerm(TermRegistryValues.ActionsFalse + offsetFirstUnderline), String).ToLowerInvariant()
						Case "showtermdialog"
							If Not _showTermDialog Then
								_showTermDialog = True
							End If
					End Select
				End If
			End If

		Catch ex As Exception
			Common.PrintLogError("Terms", "CheckRegistryTerm", "", Nothing)
			CheckRegistryTerm = False
		End Try
	End Function

	''' <summary>
	''' Checks the hotfix id in field 2 through WMI, with field 1 EXIST or NOTEXIST, but only on OS
	''' version 6.0. On other versions it returns False without caching, so the check repeats on
	''' every call; an unknown mode returns False and is cached. The result is logged on every call,
	''' cached or not.
	''' </summary>
	Private Function CheckVistaHotfix() As Boolean
		Dim actualWmiCallHandling As New SystemClass.WmiHandling

		Try
			PrintLog("Call WMI Service for the term " & _actualTerm)
			PrintLog("Attention: In some cases the call of the WMI Service is not possible and the Setup is waiting for a reply from the WMI Service. In that case your Computer is perhaps in an instable state.")

			If _mainTemplateData.TermsCache.ExistTerm(_actualTerm) Then
				CheckVistaHotfix = _mainTemplateData.TermsCache.GetTermValue(_actualTerm)

			Else
				CheckVistaHotfix = False

				If PublicInstances.POsExtensions.OsMajorVersion = 6 And PublicInstances.POsExtensions.OsMinorVersion = 0 Then
					Select Case _arrActualTerm(1).ToUpperInvariant()
						Case "EXIST"
							CheckVistaHotfix = actualWmiCallHandling.IsHotFixInstalled(_arrActualTerm(2))
						Case "NOTEXIST"
							CheckVistaHotfix = Not actualWmiCallHandling.IsHotFixInstalled(_arrActualTerm(2))
					End Select

					_mainTemplateData.TermsCache.AddTerm(_actualTerm, CheckVistaHotfix)

				End If
			End If
			PrintLog("ISHotFixInstalled (" & _arrActualTerm(2) & ")=" & CheckVistaHotfix)
		Catch ex As Exception
			Common.PrintLogError("Terms", "CheckVistaHotfix", "", Nothing)
			CheckVistaHotfix = False

		End Try
	End Function

	''' <summary>
	''' Same as CheckVistaHotfix, but runs on every OS with a major version of 6 or more.
	''' </summary>
	Private Function CheckWmiHotfix() As Boolean
		Dim actualWmiCallHandling As New SystemClass.WmiHandling
		Const winVistaMajorVersion As Int32 = 6

		Try
			PrintLog("Call WMI Service for the term " & _actualTerm)
			PrintLog("Attention: In some cases the call of the WMI Service is not possible and the Setup is waiting for a reply from the WMI Service. In that case your Computer is perhaps in an instable state.")

			If _mainTemplateData.TermsCache.ExistTerm(_actualTerm) Then
				CheckWmiHotfix = _mainTemplateData.TermsCache.GetTermValue(_actualTerm)
			Else
				CheckWmiHotfix = False

				If PublicInstances.POsExtensions.OsMajorVersion >= winVistaMajorVersion Then
					Select Case _arrActualTerm(1).ToUpperInvariant()
						Case "EXIST"
							CheckWmiHotfix = actualWmiCallHandling.IsHotFixInstalled(_arrActualTerm(2))
						Case "NOTEXIST"
							CheckWmiHotfix = Not actualWmiCallHandling.IsHotFixInstalled(_arrActualTerm(2))
					End Select

					_mainTemplateData.TermsCache.AddTerm(_actualTerm, CheckWmiHotfix)

				End If
			End If
			PrintLog("ISHotFixInstalled (" & _arrActualTerm(2) & ")=" & CheckWmiHotfix)
		Catch ex As Exception
			Common.PrintLogError("Terms", "CheckWMIHotfix", "", Nothing)
			CheckWmiHotfix = False
		End Try
	End Function

	''' <summary>
	''' Returns True exactly when AddWithExistTest on the queue returns True; AddMessage and
	''' CheckTermLogic append a message only then. An exception returns False.
	''' </summary>
	Private Function ExistTermMessage(ByRef termMessageIndex As Int32) As Boolean
		Try
			If _listTermQueue.AddWithExistTest(termMessageIndex) Then
				Return True
			Else
				Return False
			End If
		Catch ex As Exception
			Common.PrintLogError("Terms", "ExistTermMessage", "", Nothing)
			ExistTermMessage = False
		End Try
	End Function

	''' <summary>
	''' Only warnings are present when the warning list and the queue hold the same number of ids
	''' and that number is not zero; the result is also stored for IsOnlyWarningMessages. Example:
	''' queue {4} with warnings {4} gives True, while queue {3,4} with warnings {4} gives False.
	''' </summary>
	Private Function ExistOnlyWarningMessages() As Boolean
		Try
			If _listTermWarning.Count = _listTermQueue.Count Then
				If _listTermWarning.Count <> 0 Then
					_isOnlyWarningMessages = True
					Return True
				End If
			End If
			_isOnlyWarningMessages = False
			Return False
		Catch ex As Exception
			Common.PrintLogError("Terms", "ExistOnlyWarningMessages", "", Nothing)
			ExistOnlyWarningMessages = False
		End Try
	End Function


	''' <summary>
	''' Applies a term's comparison operator. "&gt;=", "=&gt;", "&lt;=", "=&lt;", "&gt;" and "&lt;"
	''' always compare as versions through CompareVersion with the ini's 8-digit setting. "="
	''' compares as versions only when the term value contains a dot, otherwise as case-insensitive
	''' text. "&lt;&gt;" and "!=" use version equality only for the term value "." and text
	''' inequality otherwise, while "=$" and "&lt;&gt;$" always compare text. Unknown operators
	''' return False; "=" with "abc" and "ABC" returns True.
	''' </summary>
	Private Function RunOperator(ByRef operatorType As String, ByRef versionCompare As String, ByRef versionInstalled As String) As Boolean
		Try


			Select Case operatorType
				Case "=>", ">="
					Return Common.CompareVersion(versionCompare, versionInstalled, Tools.RsEnums.CompareOperator.EqualBigger, _mainTemplateData.Setupsini.CheckVersion8Digits)
				Case "<=", "=<"
					Return Common.CompareVersion(versionCompare, versionInstalled, Tools.RsEnums.CompareOperator.EqualSmaller, _mainTemplateData.Setupsini.CheckVersion8Digits)
				Case ">"
					Return Common.CompareVersion(versionCompare, versionInstalled, Tools.RsEnums.CompareOperator.Bigger, _mainTemplateData.Setupsini.CheckVersion8Digits)
				Case "<"
					Return Common.CompareVersion(versionCompare, versionInstalled, Tools.RsEnums.CompareOperator.Smaller, _mainTemplateData.Setupsini.CheckVersion8Digits)
				Case "<>", "!="
					' Only the literal "." takes the version path here; "2.0" against "2.00" is
					' compared as plain text and counts as different, so the operator returns
					' True.
					If String.Equals(versionCompare, ".", StringComparison.OrdinalIgnoreCase) Then
						Return Not Common.CompareVersion(versionCompare, versionInstalled, Tools.RsEnums.CompareOperator.Equal, _mainTemplateData.Setupsini.CheckVersion8Digits)
					Else
						If Not String.Equals(versionCompare, versionInstalled, StringComparison.OrdinalIgnoreCase) Then
							Return True
						Else
							Return False
						End If
					End If

				Case "="
					' Example: "6" against "6" is a text comparison, while "6.1" goes through
					' CompareVersion.
					If versionCompare.IndexOf("."c) <> -1 Then
						Return Common.CompareVersion(versionCompare, versionInstalled, Tools.RsEnums.CompareOperator.Equal, _mainTemplateData.Setupsini.CheckVersion8Digits)
					Else
						If String.Equals(versionCompare, versionInstalled, StringComparison.OrdinalIgnoreCase) Then
							Return True
						Else
							Return False
						End If
					End If
				Case "=$"
					If String.Equals(versionCompare, versionInstalled, StringComparison.OrdinalIgnoreCase) Then
						Return True
					Else
						Return False
					End If
				Case "<>$"
					If Not String.Equals(versionCompare, versionInstalled, StringComparison.OrdinalIgnoreCase) Then
						Return True
					Else
						Return False
					End If
				Case Else
					Return False
			End Select

		Catch ex As Exception
			Common.PrintLogError("Terms", "runOperator", "", Nothing)
			RunOperator = False
		End Try
	End Function

#End Region
End Class
End Namespace
