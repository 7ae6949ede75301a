Imports System.IO
Imports Microsoft.VisualBasic.Compatibility
Imports Siemens.Automation.Setup.RaSetup.StaticClasses
Imports Siemens.Automation.Setup.RaSetup.Tools
Imports Siemens.Automation.Setup.RaSetup.SystemClasses
Imports Siemens.Automation.Setup.RaSetup.Main
Imports Siemens.Automation.Setup.RaSetup.ParameterFiles.IniFiles
Imports Siemens.Automation.Setup.RaSetup.ParameterFiles.SSFFiles
Imports Siemens.Automation.Setup.RaSetup.UI.Language


Namespace ParameterFiles.Common

    ''' <summary>
    ''' Checks setup terms. A term is one string of fields joined by "]-[", and field 0 names the
    ''' type. Several checks cache their results in MainTemplateData.TermsCache. Failed terms add
    ''' their configured messages to TermMessage, with ids passed through _listTermQueue.
    ''' </summary>
    Public NotInheritable Class Terms2


#Region " Attributes "

        Private _termCounter As Int32
        Private _listTerms As List(Of String)
        Private _listTermMessage As Dictionary(Of Int32, String)
        Private _mainTemplateData As MainTemplateData
        Private _arrActualTerm() As String
        Private _actualTerm As String
        ''' <summary>
        ''' This is the last message id parsed by AddMessage. The Warning branch compares it before
        ''' and after a check to see whether an id was parsed.
        ''' </summary>
        Private _termMsgId As Int32
        ''' <summary>
        ''' CheckRegistryTerm sets this, and AddMessage uses it to find the message field of
        ''' registry terms.
        ''' </summary>
        Private _registryReduceSize As Int32
        Private _listTermsLogicItems As Dictionary(Of String, SsfTermLogicItem)
        ''' <summary>
        ''' Only a failing registry term with a ShowTermDialog field sets this, and it is never
        ''' reset here.
        ''' </summary>
        Private _showTermDialog As Boolean
        Private _isOnlyWarningMessages As Boolean


        ' Terms queue. We don't want to write duplicate termmsg
        Private ReadOnly _listTermQueue As ArrayLong

        ' to recognized if only warning messages are in the queue
        Private ReadOnly _listTermWarning As ArrayLong

#End Region


#Region " Enums "

        ''' <summary>
        ''' The values of these enums name field indexes of a term split on "]-[", with field 0 as
        ''' the type.
        ''' </summary>
        Private Enum TermAllowedOsLanguages As Int32
            Type = 0
            Languages = 1
            TermMessage = 2
        End Enum

        Private Enum TermAllowedOsSupportLanguage As Int32
            Type = 0
            Languages = 1
            TermMessage = 2
        End Enum

        Private Enum TermAllowedOsValues As Int32
            Type = 0
            WantedOperator = 1
            Major = 2
            Minor = 3
            TermMessage = 4
        End Enum

        Private Enum TermCommandline As Int32
            Type = 0
            Command = 1
            WantedOperator = 2
        End Enum

        Private Enum TermFileValues As Int32
            Type = 0
            FullPath = 1
            WantedOperator = 2
            CompareValue = 3
            TermMessage = 4
            MustExist = 5
        End Enum

        Private Enum TermOs2Values As Int32
            Type = 0
            Major = 1
            Minor = 2
            CsdVersion = 3
            SuiteMask = 4
            Mui = 5
            TermMessage = 6
        End Enum

        Private Enum TermOsValues As Int32
            Type = 0
            Major = 1
            Minor = 2
            CsdVersion = 3
            SuiteMask = 4
            TermMessage = 5
        End Enum

        Private Enum TermProcess As Int32
            Type = 0
            Action = 1
            ProcessName = 2
            TermMsg = 3
        End Enum

        Private Enum TermPropertyValues As Int32
            Type = 0
            PropertyName = 1
            WantedOperator = 2
            CompareValue = 3
            MustExist = 4
            TermMessage = 5
        End Enum

        ''' <summary>
        ''' The name of MustExist, via ToString, is the exact text CheckRegistryTerm expects in the
        ''' must-exist field.
        ''' </summary>
        Private Enum TermRegistryValues As Int32
            Type = 0
            RootKeyValue = 1
            WantedOperator = 2
            CompareValue = 3
            TermMessage = 4
            MustExist = 5
            OsArchitectur = 6
            ActionsFalse = 7
        End Enum

#End Region


#Region " Constructor "

        ''' <summary>
        ''' Constructor
        ''' </summary>
        ''' <remarks></remarks>
        Public Sub New()
            Me.SetupDependRegValueExist = False
            Me.TermMessage = String.Empty
            Me._termCounter = 0
            Me._actualTerm = String.Empty
            Me._termMsgId = 0

            Me._listTermWarning = New ArrayLong()

            Me._registryReduceSize = 0
            Me._showTermDialog = False
            Me._isOnlyWarningMessages = False
            Me._listTermQueue = New ArrayLong()
            Me._listTermWarning = New ArrayLong()
        End Sub

#End Region


#Region " Properties "

        ''' <summary>
        ''' Gets or sets the setup depend reg value exist.
        ''' </summary>
        ''' <value>The setup depend reg value exist.</value>
        ''' <remarks></remarks>
        Public Property SetupDependRegValueExist() As Boolean


        ''' <summary>
        ''' Gets or sets the term message.
        ''' </summary>
        ''' <value>The term message.</value>
        ''' <remarks></remarks>
        Public Property TermMessage() As String


        ''' <summary>
        ''' Gets the list term queue.
        ''' </summary>
        ''' <value>The list term queue.</value>
        ''' <remarks></remarks>
        Public ReadOnly Property ListTermQueue() As ArrayLong
            Get
                Return _listTermQueue
            End Get
        End Property


        ''' <summary>
        ''' Gets a value indicating whether [show term dialog].
        ''' </summary>
        ''' <value><c>true</c> if [show term dialog]; otherwise, <c>false</c>.</value>
        ''' <remarks></remarks>
        Public ReadOnly Property ShowTermDialog() As Boolean
            Get
                Return Me._showTermDialog
            End Get
        End Property


        ''' <summary>
        ''' Gets a value indicating whether this instance is only warning messages.
        ''' </summary>
        ''' <value>
        '''   <c>true</c> if this instance is only warning messages; otherwise, if Errors are part of the Queue, <c>false</c>.
        ''' </value>
        ''' <remarks></remarks>
        Public ReadOnly Property IsOnlyWarningMessages() As Boolean
            Get
                Return Me._isOnlyWarningMessages
            End Get
        End Property


#End Region


#Region " Public Methods "

        ''' <summary>
        ''' Finds the terms.
        ''' </summary>
        ''' <param name="term">The term.</param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Function FindTerms(ByVal term As String) As List(Of String)
            Dim arrTerm() As String
            Dim intTermCounter As Int32 = 0
            Dim setupTypes As New List(Of String)()

            Try
                ' Null or empty input gives an empty list, and so does any exception.
                If (String.IsNullOrEmpty(term)) Then Return New List(Of String)()

                ' Ex: [OSAllowed]-[4]-[]-[3]-[1]-[5]-[][] OR [OSAllowed]-[4]-[6]-[3]-[1]-[5]-[4]-[3]
                If term.IndexOf(" OR ", StringComparison.OrdinalIgnoreCase) <> -1 Then
                    ' " OR " is tested first, so a string containing both keywords is split on OR
                    ' only and its parts keep their " AND " text. Empty parts are skipped.
                    arrTerm = Split(term, " OR ")

                    For intTermCounter = 0 To arrTerm.Length - 1 Step +1
                        If Not (String.IsNullOrEmpty(arrTerm(intTermCounter))) Then
                            setupTypes.Add(arrTerm(intTermCounter))
                        End If
                    Next

                    ' Ex: [OSAllowed]-[4]-[6]-[3]-[1]-[5]-[4]-[3] AND [LANGCODE]-[DE_DEUTSCH]-y-[logic 1] AND [FILE,$SYSDIR$\locales.nls,exist]-[0]-[][] OR [FILE,$SYSDIR$\locales.nls,exist]-[1]-[][]
                ElseIf term.IndexOf(" AND ", StringComparison.OrdinalIgnoreCase) <> -1 Then
                    arrTerm = Split(term, " AND ")

                    For intTermCounter = 0 To arrTerm.Length - 1 Step +1
                        If Not (String.IsNullOrEmpty(arrTerm(intTermCounter))) Then
                            setupTypes.Add(arrTerm(intTermCounter))
                        End If
                    Next
                Else
                    ' Ex: [OSAllowed]-[4]-[6]-[3]-[1]-[5]-[4]-[3]
                    setupTypes.Add(term)
                End If

                Return setupTypes
            Catch ex As Exception
                ' Step 3: Write error message
                CommonFunction.PrintLogError(ex, "")
                Return New List(Of String)()
            End Try
        End Function

        ''' <summary>
        ''' Checks the one term.
        ''' </summary>
        ''' <param name="term">The term.</param>
        ''' <param name="mainTemplateData">The main template data.</param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Function CheckOneTerm(ByRef term As String, ByRef mainTemplateData As MainTemplateData) As Boolean
            ' This sets neither _listTermMessage nor _listTermsLogicItems. A failing term adds a
            ' message only if an earlier call set the message list, and a [logic X] term needs
            ' CheckLogic to have run first.
            Try
                Me._mainTemplateData = mainTemplateData
                Me._actualTerm = term
                ' Ex: [OSAllowed]-[4]-[6]-[3]-[1]-[5]-[4]-[3]
                Me._arrActualTerm = Split(term, "]-[")

                Return Me.CheckActualTerm()
            Catch ex As Exception
                ' Step 3: Write error message
                CommonFunction.PrintLogError(ex, "")
                Return False
            End Try
        End Function


        ''' <summary>
        ''' Check terms with logic operation OR, AND
        ''' </summary>
        ''' <param name="listTermsLogics">The list terms logics.</param>
        ''' <param name="listTermsLogicItems">The list terms logic items.</param>
        ''' <param name="listTermMessage">The list term message.</param>
        ''' <param name="mainTemplateData">The main template data.</param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Function CheckTermLogic(ByVal listTermsLogics As Dictionary(Of String, SsfTermLogic), ByVal listTermsLogicItems As Dictionary(Of String, SsfTermLogicItem), ByVal listTermMessage As Dictionary(Of Int32, String), ByVal mainTemplateData As MainTemplateData) As String
            Dim j As Int32 = 0
            Dim k As Int32 = 0
            Dim termValid As Boolean = False
            Dim allTermsValid As Boolean = False
            Dim localTermMessage As String = String.Empty
            Dim termKey As String = String.Empty
            Dim termLogic As SsfTermLogic
            Dim termLogicItem As SsfTermLogicItem
            Dim arrorTerms() As String
            Dim arrandTerms() As String
            Dim arrLogicTerm() As String
            Dim tempint As Int32 = 0

            Try
                Me._mainTemplateData = mainTemplateData

                ' Clear the Queue
                Me._listTermQueue.Clear()

                ' This method reads the TermValue each item got in CheckLogic. Each TermLogic is
                ' an expression, then "]-[", then a TermMsg field. OR binds looser than AND, and
                ' each operand names a logic item in brackets. _listTermQueue is emptied first, so
                ' only ids from this run are counted.
                For Each termLogic In listTermsLogics.Values
                    If Not (String.IsNullOrEmpty(termLogic.TermLogic)) Then
                        arrLogicTerm = System.Text.RegularExpressions.Regex.Split(termLogic.TermLogic, "\]-\[", Text.RegularExpressions.RegexOptions.IgnoreCase Or System.Text.RegularExpressions.RegexOptions.CultureInvariant)
                        arrorTerms = System.Text.RegularExpressions.Regex.Split(arrLogicTerm(0), " OR ", Text.RegularExpressions.RegexOptions.IgnoreCase Or System.Text.RegularExpressions.RegexOptions.CultureInvariant)
                        ' This is a snapshot of the messages. If any OR branch holds, messages
                        ' added by this expression's failed branches are dropped again, but their
                        ' ids stay in _listTermQueue.
                        localTermMessage = Me.TermMessage
                        allTermsValid = False

                        ' Loop throw the or terms
                        For j = 0 To arrorTerms.Length - 1 Step +1
                            ' Ex: IF or Term=[logic 0] AND [logic 2]
                            arrandTerms = System.Text.RegularExpressions.Regex.Split(arrorTerms(j), " AND ", Text.RegularExpressions.RegexOptions.IgnoreCase Or System.Text.RegularExpressions.RegexOptions.CultureInvariant)
                            termValid = True

                            ' Loop one or term in all and terms
                            For k = 0 To arrandTerms.Length - 1 Step +1
                                ' Ex: and Term=logic 0
                                termKey = arrandTerms(k).Substring(1, arrandTerms(k).Length - 2)
                                ' A key that is not in the dictionary throws, and the whole method
                                ' returns an empty string.
                                termLogicItem = listTermsLogicItems(termKey)
                                termValid = termLogicItem.TermValue

                                If Not (termValid) Then
                                    ' The text after the "TermMsg" prefix must parse as an
                                    ' integer: "TermMsg3" gives 3. A logic without this field
                                    ' throws once an operand is false, and the method returns an
                                    ' empty string.
                                    tempint = CType(arrLogicTerm(1).Substring("TermMsg".Length), Int32)
                                    ' Existence is tested against _listTermMessage, set by an
                                    ' earlier CheckLogic or CheckTerms, while the text comes from
                                    ' the listTermMessage argument. Id 0 still passes through
                                    ' ExistTermMessage before it is skipped. Only the first
                                    ' failing operand of a branch adds a message.
                                    If (Me.ExistTermMessage(tempint)) Then
                                        If (tempint <> 0) Then
                                            If Not (String.IsNullOrEmpty(Me._listTermMessage(tempint))) Then
                                                Me.TermMessage = Me.TermMessage & CommonFunction.MakeMultipleLine(listTermMessage(tempint)) & Environment.NewLine
                                                CommonFunction.PrintLog("Add TermMsg=" & Me.TermMessage, True)
                                            End If
                                        End If
                                    End If
                                    Exit For
                                End If
                            Next

                            If (termValid) Then
                                allTermsValid = True
                                Exit For
                            End If
                        Next

                        If (allTermsValid) Then
                            ' ALL terms valid
                            Me.TermMessage = localTermMessage
                        End If
                    End If
                Next

                Return Me.TermMessage
            Catch ex As Exception
                ' Step 3: Write error message
                CommonFunction.PrintLogError(ex, "")
                Return String.Empty
            End Try
        End Function


        ''' <summary>
        ''' Check the term for one, and for logic
        ''' </summary>
        ''' <param name="listTermsLogicItems">The list terms logic items.</param>
        ''' <param name="listTermMessage">The list term message.</param>
        ''' <param name="mainTemplateData">The main template data.</param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Function CheckLogic(ByVal listTermsLogicItems As Dictionary(Of String, SsfTermLogicItem), ByVal listTermMessage As Dictionary(Of Int32, String), ByVal mainTemplateData As MainTemplateData) As Boolean
            Dim termLogicItem As SsfTermLogicItem
            Dim arrorTerms() As String
            Dim arrandTerms() As String
            Dim j As Int32 = 0
            Dim k As Int32 = 0
            Dim termValid As Boolean = False
            Dim allTermsValid As Boolean = False
            Dim localTermMessage As String = String.Empty

            Try
                ' These lists are stored for CheckActualTerm and AddMessage. Every item is
                ' evaluated, and its result and message are written back onto the item.
                Me._listTermsLogicItems = listTermsLogicItems
                Me._listTermMessage = listTermMessage
                Me._mainTemplateData = mainTemplateData

                ' Items are evaluated in dictionary order. An operand "[logic X]" reads X's
                ' TermValue as it stands at that moment, so X must come earlier for its new value
                ' to be used.
                For Each termLogicItem In listTermsLogicItems.Values
                    arrorTerms = Split(termLogicItem.TermLogic, " OR ")
                    localTermMessage = Me.TermMessage
                    allTermsValid = False

                    ' Loop throw the or terms
                    For j = 0 To arrorTerms.Length - 1 Step +1
                        ' Ex: IF or Term=[LANGCODE]-[DE_DEUTSCH]-y-[logic 1] AND [FILE,$SYSDIR$\locales.nls,exist]-[0]-[][]
                        arrandTerms = Split(arrorTerms(j), " AND ")
                        termValid = True

                        ' Loop one or term in all and terms
                        For k = 0 To arrandTerms.Length - 1 Step +1
                            ' Ex: and Term=[FILE,$SYSDIR$\locales.nls,exist]-[0]-[][]
                            Me._actualTerm = arrandTerms(k)
                            Me._arrActualTerm = Split(Me._actualTerm, "]-[")
                            ' An AND branch stops at its first failing operand, so later operands
                            ' are neither checked nor add messages.
                            termValid = Me.CheckActualTerm()

                            If Not (termValid) Then
                                Exit For
                            End If
                        Next

                        If (termValid) Then
                            allTermsValid = True
                            Exit For
                        End If
                    Next

                    If (allTermsValid) Then
                        ' ALL terms valid
                        Me.TermMessage = localTermMessage
                    End If

                    ' Set the term values to the object.
                    termLogicItem.TermValue = allTermsValid
                    termLogicItem.TermMessage = Me.TermMessage
                    CommonFunction.PrintLog("Logic =" & termLogicItem.TermLogic, True)
                    CommonFunction.PrintLog("Logic Value=" & termLogicItem.TermValue, True)
                    CommonFunction.PrintLog("Logic Message=" & termLogicItem.TermMessage, True)
                    ' Clearing TermMessage after each item means each item's TermMessage holds
                    ' only its own messages, and the property is empty when the method ends.
                    Me.TermMessage = String.Empty
                Next

                ' True only means that no exception occurred; the individual results are on the
                ' items.
                Return True
            Catch ex As Exception
                ' Step 3: Write error message
                CommonFunction.PrintLogError(ex, "")
                Return False
            End Try
        End Function

        ''' <summary>
        ''' Check the terms list.
        ''' </summary>
        ''' <param name="listTerms">The list terms.</param>
        ''' <param name="listTermMessage">The list term message.</param>
        ''' <param name="mainTemplateData">The main template data.</param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Function CheckTerms(ByRef listTerms As List(Of String), ByRef listTermMessage As Dictionary(Of Int32, String), ByRef mainTemplateData As MainTemplateData) As Boolean
            Dim arrTerms() As String
            Dim intTermCounter As Int32 = 0
            Dim localTermMessage As String = String.Empty
            Dim actualOrAndTermCheck As Boolean = False
            Dim allOrAndTermCheck As Boolean = False
            Dim actualAndTermCheck As Boolean = False
            Dim allOrTermCheck As Boolean = False
            Dim actualTermCheck As Boolean = False

            Try
                Me._listTerms = listTerms
                Me._listTermMessage = listTermMessage
                ' An empty list returns True, and so does a list where every entry holds and no
                ' message was collected.
                CheckTerms = True
                allOrTermCheck = True
                Me._mainTemplateData = mainTemplateData

                ' Contains Terms?
                If (Me._listTerms.Count > 0) Then
                    ' _termCounter is a field so that CheckActualTerm can log the entry it is in.
                    ' Each entry is a single term, an OR list or an AND list. If " OR " appears,
                    ' the entry is split only on OR, and any " AND " stays inside an operand.
                    For Me._termCounter = 0 To Me._listTerms.Count - 1 Step +1
                        ' Ex: Term=[OSAllowed]-[4]-[6]-[3]-[1]-[5]-[4]-[3]
                        If Me._listTerms(Me._termCounter).IndexOf(" OR ", StringComparison.OrdinalIgnoreCase) <> -1 Then
                            ' Ex: Term OR=[OSAllowed]-[4]-[6]-[3]-[1]-[5]-[4]-[3] OR [OSAllowed]-[4]-[6]-[3]-[1]-[5]-[4]-[4]
                            arrTerms = Split(listTerms(Me._termCounter), " OR ")
                            localTermMessage = Me.TermMessage
                            actualOrAndTermCheck = False

                            ' Loop through the or terms
                            For intTermCounter = 0 To arrTerms.Length - 1 Step +1
                                ' Ex: Or Term=[OSAllowed]-[4]-[6]-[3]-[1]-[5]-[4]-[3]
                                If Not String.IsNullOrEmpty(arrTerms(intTermCounter)) Then
                                    Me._actualTerm = arrTerms(intTermCounter)
                                    Me._arrActualTerm = Split(arrTerms(intTermCounter), "]-[")

                                    ' Once a branch holds, the next non-empty branch leaves the
                                    ' loop, so later branches are not checked and add no messages.
                                    If Not (actualOrAndTermCheck) Then
                                        ' CheckTerm returns true if the Term is ok
                                        actualOrAndTermCheck = Me.CheckActualTerm()
                                    Else
                                        ' No test if the FIRST whole OR term is OK.
                                        Exit For
                                    End If
                                End If
                            Next


                            If (allOrTermCheck) Then
                                ' Do only if the ALL other terms are ok
                                allOrTermCheck = actualOrAndTermCheck
                            End If

                            If (actualOrAndTermCheck) Then
                                ' True, all OR Terms are OK
                                Me.TermMessage = localTermMessage ' If the OR-term is ok, the no term message must be written
                            End If

                            ' Ex: Term AND=[OSAllowed]-[4]-[6]-[3]-[1]-[5]-[4]-[3] AND [OSAllowed]-[4]-[6]-[3]-[1]-[5]-[4]-[4]
                        ElseIf Me._listTerms(Me._termCounter).IndexOf(" AND ", StringComparison.OrdinalIgnoreCase) <> -1 Then
                            arrTerms = Split(Me._listTerms(Me._termCounter), " AND ")
                            localTermMessage = Me.TermMessage
                            actualAndTermCheck = True ' Needed for first loop

                            ' Loop through the and terms
                            For intTermCounter = 0 To arrTerms.Length - 1 Step +1
                                ' Ex: And Term=[OSAllowed]-[4]-[6]-[3]-[1]-[5]-[4]-[3]
                                If Not String.IsNullOrEmpty(arrTerms(intTermCounter)) Then
                                    Me._actualTerm = arrTerms(intTermCounter)
                                    Me._arrActualTerm = Split(arrTerms(intTermCounter), "]-[")

                                    ' Only test the check if the existing once are ok
                                    If (actualAndTermCheck) Then
                                        actualAndTermCheck = Me.CheckActualTerm()
                                    End If
                                End If
                            Next

                            If (allOrTermCheck) Then
                                ' Do only if the ALL other terms are ok
                                allOrTermCheck = actualAndTermCheck
                            End If

                            If (actualAndTermCheck) Then
                                ' True, all AND Terms are OK
                                Me.TermMessage = localTermMessage ' If the AND-term is ok, the no term message must be written
                            End If

                            ' Ex: Term=[OSAllowed]-[4]-[6]-[3]-[1]-[5]-[4]-[3]
                        Else
                            ' A single term has no rollback: when it fails, its message stays in
                            ' TermMessage.
                            Me._actualTerm = Me._listTerms(Me._termCounter)
                            Me._arrActualTerm = Split(Me._listTerms(Me._termCounter), "]-[")
                            actualTermCheck = Me.CheckActualTerm()

                            If (allOrTermCheck) Then
                                allOrTermCheck = actualTermCheck
                            End If
                        End If
                    Next

                    If Not (String.IsNullOrEmpty(Me.TermMessage)) Then
                        CommonFunction.PrintLog("TermMessage:" & Environment.NewLine & Me.TermMessage, True)
                    End If

                    ' The list fails when any message was collected or an entry failed, unless
                    ' every queued message id counts as a warning.
                    If (String.IsNullOrEmpty(Me.TermMessage) = False) OrElse (allOrTermCheck = False) Then
                        ' This call also updates IsOnlyWarningMessages. When the list passes, the
                        ' property keeps its previous value.
                        If Not (Me.ExistOnlyWarningMessages) Then
                            CheckTerms = False
                        End If
                    End If
                End If
            Catch ex As Exception
                ' Step 3: Write error message
                CommonFunction.PrintLogError(ex, "")
                Return False
            End Try
        End Function

#End Region


#Region " Private Methods "

        ''' <summary>
        ''' Writes a ActualTerm error message
        ''' </summary>
        ''' <param name="isNoMsg">Is no msg?</param>
        ''' <param name="reducePosition">Position of checkword</param>
        ''' <remarks>The reducePosition is the Position in the _arrActualTerm for positive ReducePosition and negative for ReducePosition
        ''' E.g _arrActualTerm=Term-Regkey-Wantedoperator-Value-termMsg -> ReducePosition=1 -> Message is term msg. (In fact it is a check word if term would not be "term.")
        ''' The position of the check word counts starts also with the keyword "term."</remarks>
        Private Sub AddMessage(ByRef isNoMsg As Boolean,
            Optional ByVal reducePosition As Int32 = 2)
            Try
                ' Is a Message available?
                If Not (Me._listTermMessage Is Nothing) Then
                    ' The id comes from the field at UBound - reducePosition. Mid skips the seven
                    ' characters of "TermMsg" and Val reads the leading digits, so "TermMsg12"
                    ' gives 12 and "TermMsg1|TermMsg0" gives 1. Text without leading digits gives
                    ' 0, and id 0 never adds a message. Too few fields throws; the exception is
                    ' logged and no message is added. _termMsgId only changes here when isNoMsg is
                    ' False, which the Warning branch relies on.
                    If Not (isNoMsg) Then
                        ' Check if a term event must be fired.
                        ' ReducePosition is the last value
                        Me._termMsgId = CType(Val(Mid(Me._arrActualTerm(UBound(Me._arrActualTerm) - reducePosition), Len("TermMsg") + 1)), Int32)

                        ' A message is appended only when the list holds the id, the id is not 0,
                        ' ExistTermMessage passes and the text is not empty. ExistTermMessage runs
                        ' before the text test, so a non-zero id reaches _listTermQueue even when
                        ' its text is empty.
                        If (Me._listTermMessage.Count <> 0) Then
                            If (Me._listTermMessage.ContainsKey(Me._termMsgId)) Then
                                ' Add the TermMessage if not NoMessage wanted
                                If ((Me._termMsgId <> 0) AndAlso (ExistTermMessage(Me._termMsgId)) AndAlso Not (String.IsNullOrEmpty(Me._listTermMessage(Me._termMsgId)))) Then
                                    Me.TermMessage = Me.TermMessage & CommonFunction.MakeMultipleLine(Me._listTermMessage(Me._termMsgId)) & Environment.NewLine
                                End If
                            End If
                        End If
                    End If
                End If
            Catch ex As Exception
                ' Step 3: Write error message
                CommonFunction.PrintLogError(ex, "")
            End Try
        End Sub

        ''' <summary>
        ''' Check ONE actualTerm Validate if the Term is OK and the termMassage must not be written.
        ''' </summary>
        ''' <param name="blnNoMsg">Print the terms even if no outputmessage available.</param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Private Function CheckActualTerm(Optional ByRef blnNoMsg As Boolean = False) As Boolean
            Dim j As Int32 = 0
            Dim arrTempTerm() As String
            Dim arrSaveTerm() As String
            Dim i As Int32 = 0
            Dim k As Int32 = 0
            Dim termLogic As String = String.Empty
            Dim termLogicItem As SsfTermLogicItem

            ' If field 0 contains "[logic", it is a reference to a logic item. The brackets are
            ' stripped, so "[logic 1]" becomes the key "logic 1".
            Try
                ' Step 1: Check First if we have a [logic X] term
                If (Me._arrActualTerm(0).IndexOf("[logic", StringComparison.OrdinalIgnoreCase) <> -1) Then
                    ' Ex: IF logic Term=[logic 1]
                    ' Ex: ElseIf Then
                    ' Ex: ElseIf End-if
                    termLogic = Me._arrActualTerm(0).Substring(1, Me._arrActualTerm(0).Length - 2)
                    ' The item's TermValue is read as CheckLogic stored it. A key that is not in
                    ' the dictionary, or a call before CheckLogic set the dictionary, throws, and
                    ' the term fails without a message.
                    termLogicItem = Me._listTermsLogicItems(termLogic)
                    CheckActualTerm = termLogicItem.TermValue
                Else
                    ' Field 0 is lowercased and compared as a whole, so it must hold the bare type
                    ' name with no brackets or extra text.
                    Select Case Me._arrActualTerm(0).ToLowerInvariant()
                        Case "registry"
                            ' Ex: Term Registry =[Registry]-[HKEY_LOCAL_MACHINE\software\siemens]-[exist|notexist]-[-|]-[TermMsg0]
                            If (Not (CheckRegistryTerm())) Then
                                ' TermMessage must be set
                                AddMessage(blnNoMsg, Me._registryReduceSize)
                                Return False
                            End If

                        Case "file"
                            ' Ex: Term File=[File]-[$SYS_DRIVE$\temp_path,1]-[0]-[0]-[TermMsg2]-[0]
                            If Not (CheckFileTerm()) Then
                                ' TermMessage must be set
                                AddMessage(blnNoMsg, TermFileValues.MustExist - TermFileValues.TermMessage)
                                Return False
                            End If

                        Case "osexclude"
                            ' Ex: Term OsExclude=[osExcludeTerm]-[4]-[0]-[3]-[1]-[5]-[4]-[TermMsg1]
                            If (CheckOsExcludeTerm() = False) Then
                                CommonFunction.PrintLog("Term OsExclude not satisfied - " & Me._arrActualTerm(1) & "." & Me._arrActualTerm(2) & "." & Me._arrActualTerm(3) & "." & Me._arrActualTerm(4), True)
                                ' TermMessage must be set
                                AddMessage(blnNoMsg, 0)
                                Return False
                            End If

                        Case "osallow"
                            ' Ex: Term OsAllow=[osAllow]-[4]-[0]-[3]-[1]-[5]-[4]-[TermMsg1]
                            If (CheckOsExcludeTerm() = False) Then
                                ' Allow is exclude inverted: the term passes only when
                                ' CheckOsExcludeTerm finds that the current OS matches. A failing
                                ' allow term adds no message.
                                Return True
                            End If

                            CommonFunction.PrintLog("Term OsAllow not satisfied - " & Me._arrActualTerm(1) & "." & Me._arrActualTerm(2) & "." & Me._arrActualTerm(3) & "." & Me._arrActualTerm(4), True)

                            ' Allowed: Exclude false, allow true
                            Return False

                        Case "warning"
                            ' Check if term is true, if true, load the same term with a Message Id eql NULL that the message is not shown
                            ' Ex: [Warning]-[4]-[0]-[3]-[1]-[5]-[4]

                            ' Save the original term without the warning keyword
                            For i = 1 To Me._arrActualTerm.Length - 1 Step +1
                                ' Field 0 is dropped and the remaining fields are checked as a
                                ' term of their own, so the second field must be a term type.
                                ReDim Preserve arrTempTerm(i - 1)
                                arrTempTerm(i - 1) = Me._arrActualTerm(i)
                            Next

                            ' _actualTerm keeps the full text, so the checks inside log and cache
                            ' under the whole warning term, not the shortened one.
                            Me._arrActualTerm = CType(VB6.Support.CopyArray(arrTempTerm), String())

                            ' Check the term and save the Message ID
                            j = Me._termMsgId
                            ' The inner check runs with messages enabled, so its message is still
                            ' added. A failing inner term changes _termMsgId through AddMessage.
                            CheckActualTerm()

                            ' If the messageid changes, the term no found on index 0
                            If (j <> Me._termMsgId) Then
                                ' If ex, then save the RsDialogId to the warning array
                                Me._listTermWarning.AddWithExistTest(Me._termMsgId)
                            End If

                            ' A warning always passes. Its failed id goes to _listTermWarning so
                            ' that ExistOnlyWarningMessages can let CheckTerms succeed. A failure
                            ' whose id equals the id parsed before it is not recorded, because the
                            ' comparison sees no change.
                            Return True

                        Case "if"
                            ' Ex: [If]-[7]-[EXIST]-[TermMsg1]-[Then]-[3]-[1]-[5]-[4]-[logic 0]
                            ' [If]-[osallow]-[4]-[0]-[3]-[1]-[5]-[4]-[NOMESSAGE]-[Then]-[OSRANGE]-[4]-[0]-[3]-[0]-[0]-[0]-[4]-[0]
                            ' IF OSRANGE
                            ' [If]-[6]-[Not EXIST]-[TermMsg1]-[Then]-[3]-[1]-[5]-[4]-[logic 0]
                            ' [If]-[osallow]-[4]-[0]-[3]-[1]-[5]-[4]-[NOMESSAGE]-[Then]-[OSRANGE]-[4]-[0]-[3]-[0]-[0]-[0]-[4]-[0]

                            ' Save the terms
                            arrSaveTerm = CType(VB6.Support.CopyArray(Me._arrActualTerm), String())

                            ' 1.loop : Save the original term and get position of then term
                            For i = 1 To Me._arrActualTerm.Length - 1 Step +1
                                ' The condition is every field after If up to the first "Then".
                                ' The loop leaves i at the Then index, and the second loop reuses
                                ' it.
                                If Not (String.Equals(Me._arrActualTerm(i), "Then", StringComparison.OrdinalIgnoreCase)) Then
                                    ReDim Preserve arrTempTerm(i - 1)
                                    arrTempTerm(i - 1) = Me._arrActualTerm(i)
                                Else
                                    ' Exit for
                                    Exit For
                                End If
                            Next

                            ' Check the first part it this correct
                            Me._arrActualTerm = CType(VB6.Support.CopyArray(arrTempTerm), String())

                            ' The condition is checked with blnNoMsg True, so it never adds a
                            ' message. When it fails, the Select ends and the whole term passes.
                            If (Me.CheckActualTerm(True)) Then
                                ' Save the second term
                                ReDim arrTempTerm(0)
                                k = 1
                                ' Both parts run while _actualTerm still holds the whole If term.
                                ' A caching check in the condition and one in the consequent
                                ' therefore read and write the same cache entry.
                                Me._arrActualTerm = CType(VB6.Support.CopyArray(arrSaveTerm), String())

                                ' Copying starts at the Then index and skips every "Then" field.
                                ' The consequent is the rest of the term, checked with messages,
                                ' and its result is returned.
                                For i = i To Me._arrActualTerm.Length - 1 Step +1
                                    If Not (String.Equals(Me._arrActualTerm(i), "Then", StringComparison.OrdinalIgnoreCase)) Then
                                        ReDim Preserve arrTempTerm(k - 1)
                                        arrTempTerm(k - 1) = Me._arrActualTerm(i)
                                        k = k + 1
                                    End If
                                Next

                                Me._arrActualTerm = CType(VB6.Support.CopyArray(arrTempTerm), String())
                                Return Me.CheckActualTerm()
                            End If

                        Case "osrange"
                            'Ex: Term OsRange = [osAllowed]-[4]-[6]-[3]-[1]-[5]-[4]
                            If (CheckOsRangeTerm() = False) Then
                                ' Write Message only if Configured
                                AddMessage(blnNoMsg, 0)
                                Return False
                            End If

                        Case "osallowlanguage"
                            ' Input=match(language,*)&&match(COUNTRY;*)
                            'Ex:    <TERM
                            '           TYPE="osAllowLanguage"
                            '           INPUT="match($[LANG];EN)"
                            '           TermMsg="TermMsg1"
                            '      />
                            '[OSAllowedLanguage]-[$[LANG];EN$]-[TermMsg1|TermMsg0]
                            If (CheckOsAllowLanguageTerm() = False) Then
                                AddMessage(blnNoMsg, 0)
                                Return False
                            End If

                        Case "osallowcodepage"
                            '    <TERM TYPE="osallowcodepage" INPUT="437,1255" TermMsg="TermMsg1"/>

                            '[OsAllowedCodepage]-[437,1255]-[TermMsg1|TermMsg0]
                            If (CheckOsAllowCodepageTerm() = False) Then
                                AddMessage(blnNoMsg, 0)
                                Return False
                            End If

                        ' The allow result is cached under this forbid term's text. The inversion
                        ' happens here on every call, whether the result came from the cache or
                        ' not.
                        Case "osforbidcodepage"
                            ' Use Logic CheckOsCodepage => Same as AllowCodepage => Just Change the answer
                            '    <TERM TYPE="osforbidcodepage" INPUT="437,1255" TermMsg="TermMsg1"/>
                            '[OsForbiddenCodepage]-[437,1255]-[TermMsg1|TermMsg0]
                            If (CheckOsAllowCodepageTerm()) Then
                                ' Return false
                                AddMessage(blnNoMsg, 0)
                                Return False
                            End If

                        Case "osarchitectur"
                            ' Ex: Term OSArchitectur = [Registry]-[32-bit]-[TermMsg1]
                            If (CheckOsArchitecturTerm() = False) Then
                                AddMessage(blnNoMsg, 0)
                                Return False
                            End If

                        Case "wmihotfix"
                            ' Ex: [SP5andSP4Installed] = "[WMIHOTFIX]-[EXIST]-[Security Update for Microsoft Office Word 2007 Service Pack 2 (SP2) (KB2687456)]-[TermMsg1]"
                            ' Ex: [SP4Installed] = "[WMIHOTFIX]-[NOTEXIST]-[Service Pack 2 for Microsoft Project 2007 (KB956173)]-[TermMsg1]"
                            If Not (CheckWmiHotfix()) Then
                                AddMessage(blnNoMsg, 0)
                                Return False
                            End If

                        Case "process"
                            ' Check if a special process is running, or ist not running
                            ' The is only one Process, but with the action Forbidden or Requireted
                            ' Ex: [Term offutils.exe]-[Process]-[FORBIDDEN]-[offutils.exe]-[TermMsg1]
                            ' Ex: [Term explorer.exe]-[Process]-[REQUIRED]-[explorer.exe]-[TermMsg1]
                            ' Ex: [Term kap_proe22.exe]-[Process]-[FORBIDDEN]-[kap_proe22.exe]-[TermMsg1]
                            ' Ex: [Term osk.exe]-[Process]-[FORBIDDEN]-[osk.exe]-[TermMsg1]
                            If (CheckProcess() = False) Then
                                AddMessage(blnNoMsg, 0)
                                Return False
                            End If

                        Case "commandline"
                            ' Ex: Term BlueBar1=[Commandline]-[blueBar1]-[EXIST]
                            ' Ex: Term BlueBar1=[Commandline("|Bz|Bf|Bq|B1|B2|B3|B4|B5|B6|B7|BB|BG|BP|BF|bz|bf|bq|b1|b2|b3|b4|b5|b6|b7|bb|bg|bp|bf")]-[NotExist]
                            If (CheckCommandline() = False) Then
                                AddMessage(blnNoMsg, 0)
                                Return False
                            End If

                        Case "placeholder"
                            ' Input=[BGINFO]-[mustexist|0-1]
                            ' Input=[FILE,$DESKTOP$\*]-[mustexist|0-1]
                            ' Input=[Property,Disable.MissingPathInShortcut]-[mustexist|0-1]
                            ' Input=[Registry,HKEY_CURRENT_USER\Software\Siemens\setup_missparts]-[mustexist|0-1]
                            ' Input=[LANG,*en*]
                            ' [1]Placeholder-[2]VariableName-[3]Operator-[4]CompareValue-[5]Termmsg0
                            ' [placeholder]-[LANG]-[=]-[$[LANG];EN;US$]-[TermMsg2]
                            ' Input=[placeholder]-[BGINFO]-[mustexist|0-1]
                            If (CheckPlaceholder() = False) Then
                                AddMessage(blnNoMsg, 0)
                                Return False
                            End If

                        ' An unknown type is logged and falls through to Return True, so it counts
                        ' as satisfied. The log reads _listTerms(_termCounter), which only
                        ' CheckTerms sets.
                        Case Else
                            'Term must contain correct Type (Registry, File, Process, OsAdress, OsRange, BlueBar1, Bluebar2, Property)
                            CommonFunction.PrintLog(PublicConst.ListRsNeededConstNames(PublicConst.RsNeededConstNames.MessageStart) _
                            & "Wrong termkey format: (" & Me._listTerms(Me._termCounter) & ") in terms section." & Environment.NewLine _
                            & PublicConst.ListRsNeededConstNames(PublicConst.RsNeededConstNames.MessageEnd), True)
                    End Select

                    ' Return true only if the term is correct.
                    Return True
                End If
            Catch ex As Exception
                ' Step 3: Write error message
                CommonFunction.PrintLogError(ex, "")
                Return False
            End Try
        End Function


        ''' <summary>
        ''' Check if the placeholder is available. If there is an action it must be checked.
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Private Function CheckPlaceholder() As Boolean
            Dim tempPlaceholder As SetupsIni2.PlaceholderUserDef

            ' Field 1 names the placeholder. With an empty value, field 4 is the must-exist flag.
            ' Otherwise field 2 is the operator and field 3 the compare value, tested through
            ' RunOperator against the placeholder value.
            ' Too few fields throws, and the term fails.
            Try
                ' CntPlaceholder=Actual Place holder
                ' Step 1: Retrieve placeholder index from placeholder array and no setup depend registry value does not exist
                tempPlaceholder = Me._mainTemplateData.Setupsini2.Params.Placeholder.ListPlaceholderUserDef(Me._arrActualTerm(1))

                ' Step 2: If CntPlaceholder > 0 and no setup depend registry value exists
                If (String.IsNullOrEmpty(tempPlaceholder.Value)) Then
                    Select Case Me._arrActualTerm(4).ToLowerInvariant()
                        Case "mustexist", "1"
                            ' Ex: [placeholder]-[LANG]-[mustexist]-[TermMsg2]

                            ' Write Term failed in LogFile
                            CommonFunction.PrintLog("Term Placeholder not satisfied - " & Me._arrActualTerm(1), True)
                            ' Step 3: Return false
                            Return False

                        Case "mustnotexist", "0"
                            ' Ex: [placeholder]-[LANG]-[mustnotexist]-[TermMsg2]

                            ' Write Term failed in LogFile
                            CommonFunction.PrintLog("Term Placeholder not satisfied - " & Me._arrActualTerm(1), True)
                            ' Step 3: Return true (the negative message must not be writen)
                            Return True
                        Case Else
                    End Select
                    ' Step 4: Else CntPlaceholder=new Placeholder to Create
                Else
                    ' Ex: [placeholder]-[LANG]-[=]-[$[LANG];EN;US$]-[TermMsg2]
                    ' Step 5: Check if value equals condition
                    If (RunOperator(Me._arrActualTerm(2), tempPlaceholder.Value, Me._arrActualTerm(3))) Then
                        ' Write Term failed in LogFile
                        CommonFunction.PrintLog("Term Placeholder not satisfied - " & Me._arrActualTerm(1), True)
                        Return True
                    End If

                    ' Write Term failed in LogFile
                    CommonFunction.PrintLog("Term Placeholder not satisfied - " & Me._arrActualTerm(1), True)
                    Return False
                End If

                ' Default value
                Return False
            Catch ex As Exception
                ' Step 6: Write error message
                CommonFunction.PrintLogError(ex, "")
                Return False
            End Try
        End Function

        ''' <summary>
        ''' Check if the os has the language to be allowed.
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Private Function CheckOsAllowLanguageTerm() As Boolean
            Dim macroIn() As String
            Dim intLogicCount As Int32 = 0
            Dim osExtensions As New LocalInfoHandling
            Dim osLanguage As New LanguageHandling
            Dim strOsName As String = String.Empty
            Dim strOsInstalledLang As String = String.Empty

            Try
                CheckOsAllowLanguageTerm = False

                ' Ex: dr=[osAllowedLanguage]-[$[LANG];EN]-[TermMsg1|TermMsg0]
                Select Case True
                    Case Not (String.IsNullOrEmpty(Me._arrActualTerm(1)))
                        ' Field 1 is a comma-separated list, and the first entry that
                        ' CheckOsLanguageTerm accepts passes. An empty field 1 fails. The result
                        ' is not cached.
                        macroIn = Split(Me._arrActualTerm(1), ",")
                        strOsName = osExtensions.GetLanguageNameIso639(False)
                        strOsInstalledLang = osExtensions.GetCountryNameIso3166(False)

                        For intLogicCount = 0 To macroIn.Length - 1 Step +1
                            If (osLanguage.CheckOsLanguageTerm(macroIn(intLogicCount), strOsName, strOsInstalledLang)) Then
                                CheckOsAllowLanguageTerm = True
                                Exit For
                            End If
                        Next

                        CommonFunction.PrintLog("Term OsAllowLanguage not satisfied - " & Me._arrActualTerm(1), True)

                    Case Else
                        ' Ex: dr=[osAllowedLanguage]-[TermMsg1]
                        CommonFunction.PrintLog("Term OsAllowLanguage not satisfied - " & Me._arrActualTerm(1) & " -> No Language parametrized.", True)
                End Select
            Catch ex As Exception
                ' Step 3: Write error message
                CommonFunction.PrintLogError(ex, "")
                Return False
            End Try
        End Function

        ''' <summary>
        ''' Check the command line.
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Private Function CheckCommandline() As Boolean
            Dim commandline As String = String.Empty
            Dim operatorTyp As String = String.Empty

            Try
                ' Field 1 is searched for as a substring of Command(), ignoring case, so "b1" also
                ' matches "b12" or any argument containing it. An operator other than EXIST or
                ' NOTEXIST passes. The result is not cached.
                commandline = Me._arrActualTerm(1)
                operatorTyp = Me._arrActualTerm(2)

                ' Check on command line
                If Not (Command().IndexOf(commandline, StringComparison.OrdinalIgnoreCase) = -1) Then
                    If (String.Equals(operatorTyp, "EXIST", StringComparison.OrdinalIgnoreCase)) Then
                        Return True
                    ElseIf (String.Equals(operatorTyp, "NOTEXIST", StringComparison.OrdinalIgnoreCase)) Then
                        CommonFunction.PrintLog("Term Commandline not satisfied - " & Me._actualTerm, True)
                        Return False
                    End If
                Else
                    ' not on command line => Switch the value True to False
                    If (String.Equals(operatorTyp, "EXIST", StringComparison.OrdinalIgnoreCase)) Then
                        CommonFunction.PrintLog("Term Commandline not satisfied - " & Me._actualTerm, True)
                        Return False
                    ElseIf (String.Equals(operatorTyp, "NOTEXIST", StringComparison.OrdinalIgnoreCase)) Then
                        Return True
                    End If
                End If

                Return True
            Catch ex As Exception
                ' Step 3: Write error message
                CommonFunction.PrintLogError(ex, "")
                Return False
            End Try
        End Function

        ''' <summary>
        ''' Check if the OS Version is betwwen the range
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Private Function CheckOsRangeTerm() As Boolean
            Dim compareVersion As String = String.Empty
            Dim invariantVersion As String = String.Empty

            Try
                ' Field 1 is the operator, and fields 2 and 3 form the configured version; the
                ' installed side is the OS major.minor. Example: [osrange]-[>=]-[6]-[1] compares
                ' "6.1" with, say, "10.0". The result is not cached.
                If RunOperator(Me._arrActualTerm(1), Me._arrActualTerm(2) & "." & Me._arrActualTerm(3), PublicInstances.POsExtensions.OsMajorVersion.ToString() & "." & PublicInstances.POsExtensions.OsMinorVersion.ToString()) Then
                    CommonFunction.PrintLog("Term OsRange is satisfied - " & Me._actualTerm, True)
                    Return True
                End If

                CommonFunction.PrintLog("Term OsRange not satisfied - " & Me._actualTerm, True)
                Return False
            Catch ex As Exception
                ' Step 3: Write error message
                CommonFunction.PrintLogError(ex, "")
                Return False
            End Try
        End Function

        ''' <summary>
        ''' Checks the os allow codepage term.
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Private Function CheckOsAllowCodepageTerm() As Boolean
            Dim arrCheckCodepages() As String

            Dim intLogicCount As Int32
            Dim osExtensions As New LocalInfoHandling
            Dim osLanguage As New LanguageHandling
            Dim strOsName As String = String.Empty
            Dim strOsInstalledLang As String = String.Empty

            Dim tempOsCodepage As String = String.Empty
            Dim boolOsCheckValue As Boolean

            Try
                boolOsCheckValue = False

                If (Me._mainTemplateData.TermsCache.ExistTerm(Me._actualTerm)) Then
                    ' No test if the term was checked
                    boolOsCheckValue = Me._mainTemplateData.TermsCache.GetTermValue(Me._actualTerm)

                    If Not (boolOsCheckValue) Then
                        ' Ex: dr=[OsAllowedSupportLanguages]-[$[LANG];EN]-[TermMsg1|TermMsg0]
                        CommonFunction.PrintLog("Term AllowedSupportLanguages not satisfied" & Me._arrActualTerm(1), True)
                    End If
                Else
                    ' Check Codepage Terms for the ISO and Country Code.

                    ' Ex: dr=[osAllowedCodepage]-[437,1255]-[TermMsg1]
                    ' Ex: dr=[osAllowedCodepage]-[437,1255]
                    ' Ex: dr=[osAllowedCodepage]-«437,1255»
                    Select Case True
                        Case Not (String.IsNullOrEmpty(Me._arrActualTerm(1)))
                            arrCheckCodepages = Me._arrActualTerm(1).Split(","c)

                            ' Ex: arr=437,1255
                            ' Get the language string format like "DE_DEUTSCH"
                            tempOsCodepage = osExtensions.GetSystemSupportedCodepage()
                            ' Language and country are derived from the system codepage. Each
                            ' comma-separated entry of field 1 is matched against them by
                            ' CheckOsLanguageTerm, and the first accepted entry passes.
                            strOsName = osLanguage.GetLanguageIso639(tempOsCodepage)
                            strOsInstalledLang = osLanguage.GetLanguageCountryIso3166(tempOsCodepage)

                            ' Check if the language exists in the languages to be checked.
                            For intLogicCount = 0 To arrCheckCodepages.Length - 1 Step +1
                                If (osLanguage.CheckOsLanguageTerm(arrCheckCodepages(intLogicCount), strOsName, strOsInstalledLang)) Then
                                    boolOsCheckValue = True
                                    Exit For
                                End If
                            Next

                            If (boolOsCheckValue) Then
                                ' Write the message
                                CommonFunction.PrintLog("Term OsAllowCodepage is satisfied - " & Me._arrActualTerm(1), True)
                            Else
                                ' Write the error message
                                CommonFunction.PrintLog("Term OsAllowCodepage not satisfied - " & Me._arrActualTerm(1), True)
                            End If

                        Case Else
                            CommonFunction.PrintLog("Term OsAllowCodepage not satisfied - " & Me._arrActualTerm(1) & " -> No Language parametrized", True)
                    End Select

                    ' The result is cached under the term text. An empty field 1 caches False.
                    Me._mainTemplateData.TermsCache.AddTerm(Me._actualTerm, boolOsCheckValue)
                End If

                Return boolOsCheckValue
            Catch ex As Exception
                ' Step 3: Write error message
                CommonFunction.PrintLogError(ex, "")
                Return False
            End Try
        End Function

        ''' <summary>
        ''' Checks if the file is at the computer
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Private Function CheckFileTerm() As Boolean
            Dim pathFile As String = String.Empty
            Dim versionInfo As New VersionInfo

            Try
                ' Ex: Term=[File]-[$SysDir$\msvbvm60.dll]-[NotExist]-[File must exist]
                ' Ex: Term=[File]-[$SysDir$\msvbvm60.dll]-[=]-[6.9837866.7]-[File has wrong version.]."
                CheckFileTerm = True

                ' Results are kept in TermsCache under the full term text. While an entry exists,
                ' the stored result is returned without testing the file again, so later changes
                ' on disk are not seen.
                If (Me._mainTemplateData.TermsCache.ExistTerm(Me._actualTerm)) Then
                    ' No test if the term was checked
                    CheckFileTerm = Me._mainTemplateData.TermsCache.GetTermValue(Me._actualTerm)

                    If Not (CheckFileTerm) Then
                        CommonFunction.PrintLog("Term File not satisfied - " & Me._actualTerm, True)
                    End If
                Else
                    ' Placeholders in the path are expanded before the test. The cache key is
                    ' still the unexpanded term text.
                    pathFile = Placeholder2.CheckForPlaceholder(Me._arrActualTerm(1), False)

                    ' Check if the File exist
                    If (File.Exists(pathFile)) Then
                        versionInfo.GetFileInfo(pathFile)

                        Select Case Me._arrActualTerm(2).ToLowerInvariant()
                            Case "exist"
                                CheckFileTerm = True

                            Case "notexist"
                                CommonFunction.PrintLog("Term File not satisfied - " & Me._actualTerm, True)
                                CheckFileTerm = False

                            ' Any other operator field compares field 3 with the file's
                            ' FileVersion through RunOperator.
                            Case Else
                                If Not (RunOperator(Me._arrActualTerm(2), Me._arrActualTerm(3), versionInfo.FileVersion)) Then
                                    ' Test if the actually file version fits with the configuration one.
                                    CommonFunction.PrintLog("Term File not satisfied - " & Me._actualTerm, True)
                                    CheckFileTerm = False
                                End If
                        End Select
                    Else
                        ' For a missing file, notexist passes, and any other operator fails only
                        ' when the last field is 1. The last field must be an integer: other text
                        ' throws, the term fails and nothing is cached.
                        If Not (String.Equals(Me._arrActualTerm(2), "NOTEXIST", StringComparison.OrdinalIgnoreCase)) Then
                            If CInt(Me._arrActualTerm(Me._arrActualTerm.Length - 1)) = 1 Then
                                ' already true, but maybe we have to write a messsage.
                                CommonFunction.PrintLog("Term File not satisfied - " & Me._actualTerm, True)
                                CheckFileTerm = False
                            End If
                        End If
                    End If

                    ' This is reached only without an exception, so a failure caused by an
                    ' exception is checked again on the next call.
                    Me._mainTemplateData.TermsCache.AddTerm(Me._actualTerm, CheckFileTerm)
                End If

                Return CheckFileTerm
            Catch ex As Exception
                ' Step 3: Write error message
                CommonFunction.PrintLogError(ex, "")
                Return False
            End Try
        End Function

        ''' <summary>
        ''' Checks if the term is running on a 32 or 64 bit Operating system
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Private Function CheckOsArchitecturTerm() As Boolean
            Try
                ' Field 1 is matched in any case. An architecture that is neither X86 nor X64
                ' fails both values. The result is not cached.
                Select Case Me._arrActualTerm(1).ToLowerInvariant()
                    Case "32-bit", "32bit"
                        Select Case PublicInstances.POsExtensions.OsArchitectur
                            Case OsEnums.OsArchitectur.X86
                                CommonFunction.PrintLog("Term OSArchitectur. The OS is a 32Bit Version.", True)
                                Return True

                            Case Else
                                CommonFunction.PrintLog("Term OSArchitectur not satisfied - " & Me._actualTerm, True)
                        End Select

                    Case "64-bit", "64bit"
                        Select Case PublicInstances.POsExtensions.OsArchitectur
                            Case OsEnums.OsArchitectur.X64
                                CommonFunction.PrintLog("Term OSArchitectur. The OS is a 64Bit Version.", True)
                                Return True

                            Case Else
                                CommonFunction.PrintLog("Term OSArchitectur not satisfied - " & Me._actualTerm, True)
                        End Select

                    Case Else
                        ' Like not satisfied
                        CommonFunction.PrintLog("Term OSArchitectur not satisfied - " & Me._actualTerm & " -> no valid check value. Valid: 64Bit,32Bit", True)
                End Select

                Return False
            Catch ex As Exception
                ' Step 3: Write error message
                CommonFunction.PrintLogError(ex, "")
                Return False
            End Try
        End Function

        ''' <summary>
        ''' Checks the os exclude term.
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Private Function CheckOsExcludeTerm() As Boolean
            Dim boolOsCheckValue As Boolean = False
            Dim isOwnOsAllowed As Boolean = False

            Try
                boolOsCheckValue = True

                ' Ex: Term Os=[OsExclude,OsRange]-[Operator]-[Compare.CompareOs]-[Versions]..."
                If (Me._mainTemplateData.TermsCache.ExistTerm(Me._actualTerm)) Then
                    ' Hole das TermResultat  
                    boolOsCheckValue = Me._mainTemplateData.TermsCache.GetTermValue(Me._actualTerm)
                Else
                    ' Exclude=The current Os is excluded by the catalog.
                    If (String.Equals(Me._arrActualTerm(1), PublicInstances.POsExtensions.OsMajorVersion, StringComparison.OrdinalIgnoreCase) AndAlso _
                        String.Equals(Me._arrActualTerm(2), PublicInstances.POsExtensions.OsMinorVersion, StringComparison.OrdinalIgnoreCase) AndAlso _
                        String.Equals(Me._arrActualTerm(3), PublicInstances.POsExtensions.OsCsdVersion, StringComparison.OrdinalIgnoreCase) AndAlso _
                        String.Equals(Me._arrActualTerm(4), PublicInstances.POsExtensions.OsSuiteMask, StringComparison.OrdinalIgnoreCase)) OrElse _
                       (String.Equals(Me._arrActualTerm(1), PublicInstances.POsExtensions.OsMajorVersion, StringComparison.OrdinalIgnoreCase) AndAlso _
                        String.Equals(Me._arrActualTerm(2), PublicInstances.POsExtensions.OsMinorVersion, StringComparison.OrdinalIgnoreCase) AndAlso _
                        String.IsNullOrEmpty(Me._arrActualTerm(3)) AndAlso _
                        String.IsNullOrEmpty(Me._arrActualTerm(4))) OrElse _
                        (String.Equals(Me._arrActualTerm(1), PublicInstances.POsExtensions.OsMajorVersion, StringComparison.OrdinalIgnoreCase) AndAlso _
                        String.Equals(Me._arrActualTerm(2), PublicInstances.POsExtensions.OsMinorVersion, StringComparison.OrdinalIgnoreCase) AndAlso _
                        String.Equals(Me._arrActualTerm(3), PublicInstances.POsExtensions.OsCsdVersion, StringComparison.OrdinalIgnoreCase) AndAlso _
                        String.IsNullOrEmpty(Me._arrActualTerm(4))) OrElse _
                        (String.Equals(Me._arrActualTerm(1), PublicInstances.POsExtensions.OsMajorVersion, StringComparison.OrdinalIgnoreCase) AndAlso _
                        String.Equals(Me._arrActualTerm(2), PublicInstances.POsExtensions.OsMinorVersion, StringComparison.OrdinalIgnoreCase) AndAlso _
                        String.IsNullOrEmpty(Me._arrActualTerm(3)) AndAlso _
                        String.Equals(Me._arrActualTerm(4), PublicInstances.POsExtensions.OsSuiteMask, StringComparison.OrdinalIgnoreCase)) Then
                        ' The OS matches when fields 1 and 2 equal major and minor as text, and
                        ' fields 3 (CSD version) and 4 (suite mask) each equal the OS value or are
                        ' empty. For example, [osExclude]-[6]-[1]-[]-[] matches every 6.1 system.
                        ' A match makes this method return False.
                        isOwnOsAllowed = False
                    Else
                        isOwnOsAllowed = True
                    End If

                    If Not (isOwnOsAllowed) Then
                        boolOsCheckValue = False
                    End If

                    Me._mainTemplateData.TermsCache.AddTerm(Me._actualTerm, boolOsCheckValue)
                End If

                Return boolOsCheckValue
            Catch ex As Exception
                ' Step 3: Write error message
                CommonFunction.PrintLogError(ex, "")
                Return False
            End Try
        End Function

        ''' <summary>
        ''' Checks if a process is running
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Private Function CheckProcess() As Boolean
            Dim windowHandling As New WindowHandling()
            Dim processExists As Boolean = False

            Try
                ' Ex: Term=[Process]-[FORBIDDEN]-[explorer.exe]-[TermMsg1]
                If (Me._mainTemplateData.TermsCache.ExistTerm(Me._actualTerm)) Then
                    ' Hole das TermResultat  
                    CheckProcess = Me._mainTemplateData.TermsCache.GetTermValue(Me._actualTerm)
                Else
                    ' Because of the cache lookup above, a process started or closed after the
                    ' first check of this exact term text does not change the result. Field 1 is
                    ' the action and field 2 the process name.
                    processExists = windowHandling.CallFindProcess(Me._arrActualTerm(2))

                    Select Case Me._arrActualTerm(1).ToUpperInvariant()
                        Case "FORBIDDEN"
                            CheckProcess = Not (processExists)

                        Case "REQUIRED"
                            CheckProcess = processExists

                        Case Else
                            CheckProcess = False
                            CommonFunction.PrintLog(PublicConst.ListRsNeededConstNames(PublicConst.RsNeededConstNames.MessageStart) & "Term Process has a wrong format: " & Me._actualTerm & Environment.NewLine & PublicConst.ListRsNeededConstNames(PublicConst.RsNeededConstNames.MessageEnd), True)
                            ' An unknown action fails the term and exits before AddTerm, so that
                            ' result is not cached.
                            Exit Function
                    End Select

                    Me._mainTemplateData.TermsCache.AddTerm(Me._actualTerm, CheckProcess)
                End If

                If Not (CheckProcess) Then
                    CommonFunction.PrintLog("Term Processterm not satisfied - " & Me._actualTerm, True)
                End If
            Catch ex As Exception
                ' Step 3: Write error message
                CommonFunction.PrintLogError(ex, "")
                Return False
            End Try
        End Function

        ''' <summary>
        ''' Checks the registry term.
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Private Function CheckRegistryTerm() As Boolean
            Dim objRegistry As New Registry(Registry.RegView.ModeSameAsApplication)
            Dim arrDirNames() As String
            Dim strDirName As String = String.Empty
            Dim strValue As String = String.Empty
            Dim strOrValue As String = String.Empty
            Dim arrOrValues() As String
            Dim j As Int32
            Dim tempReducePos As Int16
            Dim is64Bit As Boolean = False

            Try
                ' AddMessage counts this many fields back from the last one to find the TermMsg
                ' field. It is 2 by default and 3 once the term has at least 8 fields (9 with a
                ' name field). It is 4 when a failing term has exactly 9 (10) fields. Example:
                ' [registry]-[key]-[exist]-[-]-[TermMsg17]-[]-[64Bit]-[ShowTermDialog] has UBound
                ' 7 and size 3, so field 4 is read.
                Me._registryReduceSize = 2

                ' Step 1: Return true
                CheckRegistryTerm = True

                ' Step 2: If regkey does not contain placeholder or does not exist
                ' Ex: "[Term Register]-[\HKEY_LOCAL_MACHINE\SOFTWARE\s

                If Me._arrActualTerm(0).IndexOf("term", StringComparison.OrdinalIgnoreCase) = -1 Then
                    ' If field 0 contains "term" anywhere, the key, operator, compare value and
                    ' must-exist flag all shift one position to the right, and so does the bit-view
                    ' field. The dialog field read below uses the fixed index 7 and does not shift.
                    tempReducePos = 0
                Else
                    tempReducePos = 1
                End If

                ' A leading backslash is optional. The last segment is the value name, and the
                ' rest, joined with a trailing backslash, is the key path.
                ' \HKEY_LOCAL_MACHINE\Software\A\Item gives the key
                ' "HKEY_LOCAL_MACHINE\Software\A\" and the value "Item".
                If Me._arrActualTerm((1 + tempReducePos)).StartsWith("\") Then
                    ' Remove first "\" character and divide the Term into subpaths
                    arrDirNames = Me._arrActualTerm((1 + tempReducePos)).Substring(1).Split("\"c)
                Else
                    arrDirNames = Me._arrActualTerm((1 + tempReducePos)).Split("\"c)
                End If

                ' Only these three roots are accepted, in any case. Any other root fails the term
                ' before SetRegPath is called.
                Select Case arrDirNames(0).ToUpperInvariant()
                    Case "HKEY_LOCAL_MACHINE"                ' Register subpath
                    Case "HKEY_CURRENT_USER"                ' Register subpath
                    Case "HKEY_USERS"                ' Register subpath
                    Case Else
                        CommonFunction.PrintLogError("The Registrykey has a wrong format: ", Me._actualTerm, "", Nothing)
                        CheckRegistryTerm = False
                        Exit Function
                End Select

                For j = 0 To arrDirNames.Length - 2 Step +1
                    strDirName = strDirName + arrDirNames(j) + "\"
                Next

                Call objRegistry.SetRegPath(strDirName)

                ' Set Bit view for 32/64 bit emulation
                'default setup UI = 32 bit

                If (Me._arrActualTerm.Length - 1) >= (6 + tempReducePos) Then
                    ' Registry Position 6 contains the bit information
                    If Me._arrActualTerm(6 + tempReducePos).ToString = "64Bit" Then
                        ' The match on "64Bit" is case-sensitive. Any other text, or a missing
                        ' field, leaves is64Bit False for SetRegView.
                        is64Bit = True
                    End If
                End If

                If (Me._arrActualTerm.Length - 1) >= (7 + tempReducePos) Then
                    ' Read 64 Bit Registry option
                    Me._registryReduceSize = 3
                    If Me._arrActualTerm(6 + tempReducePos).ToString = "64Bit" Then
                        is64Bit = True
                    End If
                End If

                Call objRegistry.SetRegView(is64Bit)

                ' EXIST and NOTEXIST, in any case, only test whether the value name exists. Any
                ' other text is passed to RunOperator as the operator, against the value read as a
                ' string.
                Select Case Me._arrActualTerm((2 + tempReducePos)).ToUpperInvariant()
                    Case "EXIST"
                        If (objRegistry.ValueExists(arrDirNames(arrDirNames.Length - 1))) Then
                            CheckRegistryTerm = True
                        Else
                            ' Return false if "exist" is wanted but value does not exist
                            CheckRegistryTerm = False
                            CommonFunction.PrintLog("Term Registry not satisfied - " & Me._actualTerm, True)
                        End If

                    Case "NOTEXIST"
                        ' Ex: Term Reg=[registry]-[\HKEY_LOCAL_MACHINE\temp_key\temp_path\temp_path14]-[not exist]-[]-[TermMsg0]
                        If (objRegistry.ValueExists(arrDirNames(arrDirNames.Length - 1))) Then
                            ' This is the negative message.
                            CheckRegistryTerm = False
                            CommonFunction.PrintLog("Term Registry not satisfied - " & Me._actualTerm, True)
                        Else
                            CheckRegistryTerm = True
                        End If

                    Case Else
                        ' Ex: Term Reg=[registry]-[\HKEY_LOCAL_MACHINE\software * "Dir_Microsoft"]-[notexist]
                        strValue = objRegistry.GetValue(Of String)(arrDirNames(arrDirNames.Length - 1), Nothing)

                        ' A non-empty value sets SetupDependRegValueExist and an empty or missing
                        ' one clears it. The property therefore reflects the last registry term
                        ' that reached this branch.
                        If Not (String.IsNullOrEmpty(strValue)) Then
                            Me.SetupDependRegValueExist = True
                            arrOrValues = Split(Me._arrActualTerm((3 + tempReducePos)), " $OR$ ")
                            CheckRegistryTerm = False

                            For j = 0 To arrOrValues.Length - 1 Step +1
                                strOrValue = arrOrValues(j)

                                ' Ex: [InstRegKey]-[HKEY_LOCAL_MACHINE\SOFTWARE\Siemens(FromTo entfernt): =]-[STEPLibNx-$V$ $OR$ STEPLibNx-$1MajorVersion$.$1MinorVersion$]-[$MustExist|TermMsg0]
                                If Not (String.IsNullOrEmpty(strOrValue)) Then
                                    If (RunOperator(Me._arrActualTerm((2 + tempReducePos)), strOrValue, strValue)) Then
                                        CheckRegistryTerm = True
                                    End If
                                Else
                                    CheckRegistryTerm = True
                                End If
                            Next

                            If Not (CheckRegistryTerm) Then
                                ' Ex: Term Registry not satisfied - [term_reg]-[HKEY_LOCAL_MACHINE\software\siemens\temp_path_first3\temp_key]-[=]-[$key]-[$value]-[TermMsg1]
                                CommonFunction.PrintLog("Term Registry not satisfied - " & Me._actualTerm, True)
                            End If
                        Else
                            ' An empty or missing value fails the term only when the must-exist
                            ' field is exactly "MustExist" (the enum name from ToString, compared
                            ' case-sensitively). Otherwise the term passes.
                            Me.SetupDependRegValueExist = False

                            ' Write the term only if the flag mustexist is set
                            If (Me._arrActualTerm(5 + tempReducePos).ToString = TermRegistryValues.MustExist.ToString) Then
                                ' Ex: Term Reg=[registry]-[\HKEY_LOCAL_MACHINE\software * "Dir%_Microsoft"]-[notexist]
                                CommonFunction.PrintLog("Term Registry not satisfied - " & Me._actualTerm, True)
                                CheckRegistryTerm = False
                            End If
                        End If
                End Select

                ' 8 correct, for [registry]-[\HKEY_LOCAL_MACHINE\Software\Siemens\setup_checkterms\Item_17]-[exist]-[-]-[TermMsg17]-[]-[64Bit]-[ShowTermDialog]
                If Not (CheckRegistryTerm) Then
                    ' Only a failing term can raise the dialog flag, and _showTermDialog is never
                    ' cleared in this class.
                    If (Me._arrActualTerm.Length() - 1 = 8 + tempReducePos) Then
                        ' Ex: "[registry]-[\HKEY_LOCAL_MACHINE\Software\Microsoft\Windows\CurrentVersion\Policies\System]-[EXIST]-[-]-[TermMsg0|TermMsg1]-[]-[]-[ShowTermDialog]"
                        Me._registryReduceSize = 4
                        Select Case Me._arrActualTerm(7).ToLowerInvariant()
                            Case "showtermdialog"
                                If Not (Me._showTermDialog) Then
                                    Me._showTermDialog = True
                                End If
                            Case Else
                                ' Add other Terms here like open browser...
                        End Select
                    End If
                End If
            Catch ex As Exception
                ' Step 3: Write error message
                CommonFunction.PrintLogError(ex, "")
                Return False
            End Try
        End Function

        ''' <summary>
        ''' Checks if the hotfix is installed
        ''' </summary>
        ''' <returns>true, if the hotfix is installed</returns>
        ''' <remarks></remarks>
        Private Function CheckWmiHotfix() As Boolean
            ' TermKey = Exist | Notexist : X.X.X
            ' TermKey = A.B1.C1.E1: EQUAL | Exist : X.X.X |  A.B2.C2.E2:EQUAL | Exist : X.X.X"

            Dim wmiHandling As New WmiHandling()

            Try
                CommonFunction.PrintLog("Call WMI Service for the term " & Me._actualTerm, True)
                CommonFunction.PrintLog("Attention: In some cases the call of the WMI Service is not possible" & _
                                        " and the Setup is waiting for a reply from the WMI Service. In that case" & _
                                        " your Computer is perhaps in an instable state.", True)
                If (Me._mainTemplateData.TermsCache.ExistTerm(Me._actualTerm)) Then
                    ' Hole das TermResultat  
                    CheckWmiHotfix = Me._mainTemplateData.TermsCache.GetTermValue(Me._actualTerm)
                Else
                    ' Below major version 6, the query is skipped and the term fails, and that
                    ' result is not cached.
                    CheckWmiHotfix = False

                    'Under WinXP (Major version < 6) Term call with 512 MB memory allocation under 60 sec
                    'and abort the calling of the WingPathFkt.ini file. Handling of exception is not possible
                    If (PublicInstances.POsExtensions.OsMajorVersion >= 6) Then

                        Select Case Me._arrActualTerm(1).ToUpperInvariant()
                            Case "EXIST"
                                CheckWmiHotfix = wmiHandling.IsHotFixInstalled(Me._arrActualTerm(2))

                            Case "NOTEXIST"
                                CheckWmiHotfix = Not wmiHandling.IsHotFixInstalled(Me._arrActualTerm(2))

                            ' An action other than EXIST or NOTEXIST leaves the result False, and
                            ' that result is cached.
                            Case Else
                                ' not implemented

                        End Select
                        Me._mainTemplateData.TermsCache.AddTerm(Me._actualTerm, CheckWmiHotfix)
                    End If


                End If

                CommonFunction.PrintLog("ISHotFixInstalled (" & Me._arrActualTerm(2) & ")=" & CheckWmiHotfix, True)

                Return CheckWmiHotfix
            Catch ex As Exception
                ' Step 3: Write error message
                CommonFunction.PrintLogError(ex, "")
                Return False
            End Try
        End Function

        ''' <summary>
        ''' Checks if the term was checked.
        ''' </summary>
        ''' <param name="termMessageIndex">Index of the term message.</param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Private Function ExistTermMessage(ByRef termMessageIndex As Int32) As Boolean
            ' The id is passed to _listTermQueue.AddWithExistTest, and its result is returned.
            ' Callers append a message only on True.
            Try
                If (Me._listTermQueue.AddWithExistTest(termMessageIndex)) Then
                    Return True
                End If

                Return False
            Catch ex As Exception
                ' Step 3: Write error message
                CommonFunction.PrintLogError(ex, "")
                Return False
            End Try
        End Function

        ''' <summary>
        ''' Exist only warning messages in the queue.
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Private Function ExistOnlyWarningMessages() As Boolean
            ' Only the counts are compared, not the ids: a queue of {1, 3} with warnings {3, 5}
            ' also counts as only warnings. Both lists empty gives False. _listTermWarning is
            ' never cleared in this class, while CheckTermLogic clears _listTermQueue.
            Try
                ' Step 1: Return true or false depend on the deletion value
                If (Me._listTermWarning.Count = Me._listTermQueue.Count) AndAlso (Me._listTermWarning.Count <> 0) Then
                    ' Only Warning Messages can't be in the array.
                    Me._isOnlyWarningMessages = True

                    ' No additional output.
                    Return True
                Else
                    Me._isOnlyWarningMessages = False

                    ' Additional output.
                    Return False
                End If

            Catch ex As Exception
                ' Step 3: Write error message
                CommonFunction.PrintLogError(ex, "")
                Return False
            End Try
        End Function

        ''' <summary>
        ''' Runs the operator.
        ''' </summary>
        ''' <param name="operatorType">Type of the operator.</param>
        ''' <param name="versionCompare">The version compare.</param>
        ''' <param name="versionInstalled">The version installed.</param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Private Function RunOperator(ByRef operatorType As String, ByRef versionCompare As String, ByRef versionInstalled As String) As Boolean
            Try
                ' versionCompare is the configured value and versionInstalled the actual one. The
                ' four ordering operators go through CompareVersion with the ChkVersion8Digits
                ' setting, and operator text must match exactly.
                Select Case operatorType
                    Case ">=", "=>"
                        Return CommonFunction.CompareVersion(versionCompare, versionInstalled, RsEnums.CompareOperator.EqualBigger, Me._mainTemplateData.Setupsini2.Params.Checks.ChkVersion8Digits)

                    Case "<=", "=<"
                        Return CommonFunction.CompareVersion(versionCompare, versionInstalled, RsEnums.CompareOperator.EqualSmaller, Me._mainTemplateData.Setupsini2.Params.Checks.ChkVersion8Digits)

                    Case ">"
                        Return CommonFunction.CompareVersion(versionCompare, versionInstalled, RsEnums.CompareOperator.Bigger, Me._mainTemplateData.Setupsini2.Params.Checks.ChkVersion8Digits)

                    Case "<"
                        Return CommonFunction.CompareVersion(versionCompare, versionInstalled, RsEnums.CompareOperator.Smaller, Me._mainTemplateData.Setupsini2.Params.Checks.ChkVersion8Digits)

                    Case "<>", "!="
                        ' "<>" uses CompareVersion only when the configured value is exactly
                        ' ".". Otherwise it compares the strings as text, ignoring case, so "6.1"
                        ' and "6.01" are unequal. "=" uses CompareVersion for any dotted value.
                        If (String.Equals(versionCompare, ".", StringComparison.OrdinalIgnoreCase)) Then
                            Return Not CommonFunction.CompareVersion(versionCompare, versionInstalled, RsEnums.CompareOperator.Equal, Me._mainTemplateData.Setupsini2.Params.Checks.ChkVersion8Digits)
                        ElseIf Not (String.Equals(versionCompare, versionInstalled, StringComparison.OrdinalIgnoreCase)) Then
                            Return True
                        Else
                            Return False
                        End If

                    Case "="
                        If (versionCompare.IndexOf("."c) <> -1) Then
                            Return CommonFunction.CompareVersion(versionCompare, versionInstalled, RsEnums.CompareOperator.Equal, Me._mainTemplateData.Setupsini2.Params.Checks.ChkVersion8Digits)
                        ElseIf (String.Equals(versionCompare, versionInstalled, StringComparison.OrdinalIgnoreCase)) Then
                            Return True
                        Else
                            Return False
                        End If

                    ' The "$" forms always compare as text, ignoring case.
                    Case "=$"
                        If (String.Equals(versionCompare, versionInstalled, StringComparison.OrdinalIgnoreCase)) Then
                            Return True
                        Else
                            Return False
                        End If

                    Case "<>$"
                        If Not (String.Equals(versionCompare, versionInstalled, StringComparison.OrdinalIgnoreCase)) Then
                            Return True
                        Else
                            Return False
                        End If

                    ' An unknown or empty operator makes the comparison false.
                    Case Else
                        Return False
                End Select
            Catch ex As Exception
                ' Step 3: Write error message
                CommonFunction.PrintLogError(ex, "")
                Return False
            End Try
        End Function


#End Region


    End Class

End Namespace
