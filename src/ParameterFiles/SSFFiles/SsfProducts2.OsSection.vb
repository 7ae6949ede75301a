Imports Siemens.Automation.Setup.RaSetup.Data.IniFiles
Imports Siemens.Automation.Setup.RaSetup.ParameterFiles.Interfaces
Imports Siemens.Automation.Setup.RaSetup.ParameterFiles.IniFiles
Imports Siemens.Automation.Setup.RaSetup.StaticClasses

Namespace ParameterFiles.SSFFiles
    Partial Public Class SsfProducts2
        Inherits SsfBaseFunctions
        Implements ISsfFiles

#Region "Fields"

#End Region

#Region "Ini File Sections"

        ''' <summary>
        ''' get the OS section from Setups.ini
        ''' </summary>
        Private Sub IniOSSection()
            ' Every failure is logged and swallowed, so callers never see an exception from here.
            ' A missing product data object or general settings object ends up in the log, and the
            ' item keeps whatever was filled in before the failure.
            Try
                ' A product with no OS section is marked not initialized, and no OS value is
                ' copied from the general settings. The fallbacks below apply only when the
                ' section exists.
                If _activeProductData.Os IsNot Nothing Then
                    ' Initialized is set to True before any OS value is filled in. If an exception
                    ' is raised part way through, it stays True, and only the OS blocks before the
                    ' failure hold new values.
                    _activeProduct.Item.Initialized = True

                    'warning general
                    If String.IsNullOrEmpty(_activeProductData.Os.WarningGeneral) Then
                        ' When the product leaves WarningGeneral empty or absent, the general
                        ' value is taken exactly as it is, whether True or False. No text is
                        ' parsed in this case, so the general setting decides the result on its
                        ' own.
                        _activeProduct.Item.WarningGeneral = _setupsIni.Params.Item.WarningGeneral
                    ElseIf _activeProductData.Os.WarningGeneral.ToLowerInvariant() = "false" Then
                        ' The comparison ignores case, so "False" and "FALSE" match as well.
                        _activeProduct.Item.WarningGeneral = False
                    ElseIf _activeProductData.Os.WarningGeneral.ToLowerInvariant() = "true" Then
                        ' The text is lowered before each comparison, so "True" also lands here.
                        ' Spaces around the word are not trimmed, so " true" misses both
                        ' comparisons and falls through to the final branch.
                        _activeProduct.Item.WarningGeneral = True
                    Else
                        ' Any text other than "true" or "false" turns the general warning off
                        ' rather than falling back to the general setting. Only an empty or
                        ' missing value takes the general setting. For example, "yes" gives False,
                        ' while "" gives the general value.
                        _activeProduct.Item.WarningGeneral = False
                    End If

                    'Win 2008
                    If String.IsNullOrEmpty(_activeProductData.Os.Win2008) Then
                        ' An empty or missing product flag takes the general flag as it is. An
                        ' empty entry means "inherit", not "off".
                        _activeProduct.Item.Win2008 = _setupsIni.Params.Item.Win2008
                        ' Even when the flag comes from the general settings, the detail values
                        ' are copied only when that flag is True. When it is False, the item's
                        ' detail values stay as they were.
                        If _activeProduct.Item.Win2008 Then
                            ' This branch runs only when the inherited general flag is True. The
                            ' three detail values are then copied straight from the general
                            ' settings, with no per-value fallback, because the product gave none
                            ' of its own.
                            _activeProduct.Item.Win2008Allowed = _setupsIni.Params.Item.Win2008Allowed
                            ' Excluded is copied the same way as Allowed. An empty general value
                            ' is copied as empty.
                            _activeProduct.Item.Win2008Excluded = _setupsIni.Params.Item.Win2008Excluded
                            ' Warning is the last of the three detail values. After it, control
                            ' moves on to the Win2008 x64 block whatever the outcome here.
                            _activeProduct.Item.Win2008Warning = _setupsIni.Params.Item.Win2008Warning
                        End If
                    Else
                        ' The value is known to be non-empty here. The parse is case-insensitive
                        ' and accepts only "true" or "false". For example, "TRUE" gives True,
                        ' while "1" or " true" with a space give False.
                        _activeProduct.Item.Win2008 = GetStringBooleanValue(_activeProductData.Os.Win2008)
                        ' This branch runs when the product sets the OS flag itself. If the text
                        ' parses to False, including text that is not "true" or "false", the
                        ' Allowed, Excluded and Warning values are not touched. They keep whatever
                        ' the item already held, and the general values are not copied in.
                        If _activeProduct.Item.Win2008 Then
                            ' Each detail value falls back on its own. For example, a product that
                            ' sets Win2008 to "true" and gives only Win2008Excluded still takes
                            ' Allowed and Warning from the general settings.
                            _activeProduct.Item.Win2008Allowed = GetStringOrDefault(_activeProductData.Os.Win2008Allowed,
                                                                                    _setupsIni.Params.Item.Win2008Allowed)
                            ' The product text wins whenever it has any characters. For example, a
                            ' product Win2008Excluded of "abc" with a general value of "xyz" gives
                            ' "abc". An empty product value with the same general value gives
                            ' "xyz".
                            _activeProduct.Item.Win2008Excluded =
                                GetStringOrDefault(_activeProductData.Os.Win2008Excluded,
                                                   _setupsIni.Params.Item.Win2008Excluded)
                            ' If the product value and the general value are both empty,
                            ' GetStringOrDefault returns the general value unchanged. The item's
                            ' Win2008Warning then ends up empty rather than keeping its old text.
                            _activeProduct.Item.Win2008Warning = GetStringOrDefault(_activeProductData.Os.Win2008Warning,
                                                                                    _setupsIni.Params.Item.Win2008Warning)
                        End If
                    End If

                    'Win 2008x64
                    If String.IsNullOrEmpty(_activeProductData.Os.Win2008x64) Then
                        ' Win2008 x64 follows the Win2008 pattern but with its own set of
                        ' properties. The two flags are resolved separately, so a product may set
                        ' one and inherit the other.
                        _activeProduct.Item.Win2008x64 = _setupsIni.Params.Item.Win2008x64
                        ' When the inherited flag is False, the block ends here. The item's
                        ' existing Win2008x64 Allowed, Excluded and Warning values stay as they
                        ' were.
                        If _activeProduct.Item.Win2008x64 Then
                            ' Allowed is copied from the general settings without checking its
                            ' content. An empty general value is copied as empty.
                            _activeProduct.Item.Win2008x64Allowed = _setupsIni.Params.Item.Win2008x64Allowed
                            ' Excluded comes from the general settings on the same terms as
                            ' Allowed.
                            _activeProduct.Item.Win2008x64Excluded = _setupsIni.Params.Item.Win2008x64Excluded
                            ' Warning completes the three general detail values for this OS.
                            _activeProduct.Item.Win2008x64Warning = _setupsIni.Params.Item.Win2008x64Warning
                        End If
                    Else
                        ' The product flag is parsed case-insensitively from its text. For
                        ' example, "False" or "no" both give False, and the detail values below
                        ' are then skipped.
                        _activeProduct.Item.Win2008x64 = GetStringBooleanValue(_activeProductData.Os.Win2008x64)
                        If _activeProduct.Item.Win2008x64 Then
                            ' Each of the next three values is chosen on its own. The product text
                            ' is used when it is non-empty, and otherwise the matching general
                            ' value.
                            _activeProduct.Item.Win2008x64Allowed =
                                GetStringOrDefault(_activeProductData.Os.Win2008x64Allowed,
                                                   _setupsIni.Params.Item.Win2008x64Allowed)
                            ' Example: a product that sets only Win2008x64 to "true" and
                            ' Win2008x64Excluded to "e" gets "e" here. Allowed and Warning then
                            ' come from the general settings.
                            _activeProduct.Item.Win2008x64Excluded =
                                GetStringOrDefault(_activeProductData.Os.Win2008x64Excluded,
                                                   _setupsIni.Params.Item.Win2008x64Excluded)
                            ' Warning falls back to the general Win2008x64Warning when the product
                            ' entry is empty.
                            _activeProduct.Item.Win2008x64Warning =
                                GetStringOrDefault(_activeProductData.Os.Win2008x64Warning,
                                                   _setupsIni.Params.Item.Win2008x64Warning)
                        End If
                    End If

                    'Win 7
                    If String.IsNullOrEmpty(_activeProductData.Os.Win7) Then
                        ' Win7 uses the same two-branch rule as the blocks above. An empty product
                        ' flag inherits the general flag, and a non-empty product flag is parsed
                        ' from its text.
                        _activeProduct.Item.Win7 = _setupsIni.Params.Item.Win7
                        ' The detail values are copied only after the inherited flag has been
                        ' stored and checked. Reversing this order would copy general details for
                        ' an OS that ends up disabled.
                        If _activeProduct.Item.Win7 Then
                            ' Allowed, Excluded and Warning are copied one after another. The
                            ' three assignments do not depend on each other.
                            _activeProduct.Item.Win7Allowed = _setupsIni.Params.Item.Win7Allowed
                            ' Excluded is copied as it stands in the general settings.
                            _activeProduct.Item.Win7Excluded = _setupsIni.Params.Item.Win7Excluded
                            ' Warning is copied as it stands in the general settings.
                            _activeProduct.Item.Win7Warning = _setupsIni.Params.Item.Win7Warning
                        End If
                    Else
                        ' A product that writes "true" here enables Win7 even when the general
                        ' settings have Win7 as False. The general values still fill in any detail
                        ' value the product left empty.
                        _activeProduct.Item.Win7 = GetStringBooleanValue(_activeProductData.Os.Win7)
                        If _activeProduct.Item.Win7 Then
                            ' Example: the product sets Win7 to "true" and leaves Win7Allowed
                            ' empty, while the general Win7 is False. Win7Allowed is still taken
                            ' from the general settings, because GetStringOrDefault ignores the
                            ' general flag.
                            _activeProduct.Item.Win7Allowed = GetStringOrDefault(_activeProductData.Os.Win7Allowed,
                                                                                 _setupsIni.Params.Item.Win7Allowed)
                            ' Excluded falls back to the general value independently of Allowed
                            ' and Warning.
                            _activeProduct.Item.Win7Excluded = GetStringOrDefault(_activeProductData.Os.Win7Excluded,
                                                                                  _setupsIni.Params.Item.Win7Excluded)
                            ' Warning falls back to the general value independently of Allowed and
                            ' Excluded.
                            _activeProduct.Item.Win7Warning = GetStringOrDefault(_activeProductData.Os.Win7Warning,
                                                                                 _setupsIni.Params.Item.Win7Warning)
                        End If
                    End If

                    'Win 7 x64
                    If String.IsNullOrEmpty(_activeProductData.Os.Win7x64) Then
                        ' The Win7 x64 flag is resolved separately from the Win7 flag. Enabling
                        ' one has no effect on the other.
                        _activeProduct.Item.Win7X64 = _setupsIni.Params.Item.Win7X64
                        ' When the inherited Win7 x64 flag is False, the three detail values below
                        ' are left untouched.
                        If _activeProduct.Item.Win7X64 Then
                            ' Allowed is copied straight from the general settings, since the
                            ' product gave no flag for this OS.
                            _activeProduct.Item.Win7X64Allowed = _setupsIni.Params.Item.Win7X64Allowed
                            ' Visual Basic names are not case-sensitive, so Win7x64Excluded and
                            ' Win7X64Excluded are the same member. The mixed capitals here and in
                            ' the other x64 blocks do not point at different properties.
                            _activeProduct.Item.Win7x64Excluded = _setupsIni.Params.Item.Win7x64Excluded
                            ' An exception raised anywhere in this block jumps to the catch at the
                            ' end of the method. The Win7 Embedded block and the blocks after it
                            ' then receive no new values.
                            _activeProduct.Item.Win7X64Warning = _setupsIni.Params.Item.Win7X64Warning
                        End If
                    Else
                        ' The product's Win7x64 text is parsed, and the result is stored in the
                        ' item's Win7X64. For example, "TRUE" gives True and " TRUE" gives False.
                        _activeProduct.Item.Win7X64 = GetStringBooleanValue(_activeProductData.Os.Win7x64)
                        ' The detail values below are read only when the parsed product flag is
                        ' True.
                        If _activeProduct.Item.Win7X64 Then
                            ' Example: the product sets Win7x64 to "true" and Win7x64Allowed to
                            ' "a", and nothing else. The result is Allowed "a", with Excluded and
                            ' Warning taken from the general settings.
                            _activeProduct.Item.Win7X64Allowed = GetStringOrDefault(_activeProductData.Os.Win7x64Allowed,
                                                                                    _setupsIni.Params.Item.Win7X64Allowed)
                            ' Excluded keeps the product text when it is present, otherwise it
                            ' takes the general value.
                            _activeProduct.Item.Win7x64Excluded =
                                GetStringOrDefault(_activeProductData.Os.Win7x64Excluded,
                                                   _setupsIni.Params.Item.Win7x64Excluded)
                            ' Warning keeps the product text when it is present, otherwise it
                            ' takes the general value.
                            _activeProduct.Item.Win7X64Warning = GetStringOrDefault(_activeProductData.Os.Win7x64Warning,
                                                                                    _setupsIni.Params.Item.Win7X64Warning)
                        End If
                    End If

                    'Win 7 Embedded
                    If String.IsNullOrEmpty(_activeProductData.Os.Win7Embedded) Then
                        ' Win7 Embedded is a flag of its own. A product that enables Win7 does not
                        ' thereby enable Win7 Embedded, because each is resolved from its own
                        ' product and general entries.
                        _activeProduct.Item.Win7Embedded = _setupsIni.Params.Item.Win7Embedded
                        ' When the inherited flag is False, the item's existing Win7 Embedded
                        ' details are not changed.
                        If _activeProduct.Item.Win7Embedded Then
                            ' The three general detail values are copied here without any
                            ' per-value fallback.
                            _activeProduct.Item.Win7EmbeddedAllowed = _setupsIni.Params.Item.Win7EmbeddedAllowed
                            _activeProduct.Item.Win7EmbeddedExcluded = _setupsIni.Params.Item.Win7EmbeddedExcluded
                            _activeProduct.Item.Win7EmbeddedWarning = _setupsIni.Params.Item.Win7EmbeddedWarning
                        End If
                    Else
                        ' The product's Win7Embedded text decides the flag here, and the general
                        ' Win7Embedded flag is not consulted at all.
                        _activeProduct.Item.Win7Embedded = GetStringBooleanValue(_activeProductData.Os.Win7Embedded)
                        ' When the parsed flag is False, the product's own Win7 Embedded detail
                        ' values are ignored.
                        If _activeProduct.Item.Win7Embedded Then
                            ' Allowed takes the product text, or the general value when the
                            ' product text is empty.
                            _activeProduct.Item.Win7EmbeddedAllowed =
                                GetStringOrDefault(_activeProductData.Os.Win7EmbeddedAllowed,
                                                   _setupsIni.Params.Item.Win7EmbeddedAllowed)
                            ' Excluded takes the product text, or the general value when the
                            ' product text is empty.
                            _activeProduct.Item.Win7EmbeddedExcluded =
                                GetStringOrDefault(_activeProductData.Os.Win7EmbeddedExcluded,
                                                   _setupsIni.Params.Item.Win7EmbeddedExcluded)
                            ' Warning takes the product text, or the general value when the
                            ' product text is empty.
                            _activeProduct.Item.Win7EmbeddedWarning =
                                GetStringOrDefault(_activeProductData.Os.Win7EmbeddedWarning,
                                                   _setupsIni.Params.Item.Win7EmbeddedWarning)
                        End If
                    End If

                    'Win 7 Embedded x64
                    If String.IsNullOrEmpty(_activeProductData.Os.Win7EmbeddedX64) Then
                        ' The Win7 Embedded x64 flag is resolved separately from the plain Win7
                        ' Embedded flag.
                        _activeProduct.Item.Win7EmbeddedX64 = _setupsIni.Params.Item.Win7EmbeddedX64
                        ' The general detail values are copied only when the inherited flag is
                        ' True.
                        If _activeProduct.Item.Win7EmbeddedX64 Then
                            ' The Allowed text is copied unchanged from the general settings.
                            _activeProduct.Item.Win7EmbeddedX64Allowed = _setupsIni.Params.Item.Win7EmbeddedX64Allowed
                            _activeProduct.Item.Win7EmbeddedX64Excluded = _setupsIni.Params.Item.Win7EmbeddedX64Excluded
                            _activeProduct.Item.Win7EmbeddedX64Warning = _setupsIni.Params.Item.Win7EmbeddedX64Warning
                        End If
                    Else
                        ' Parsing follows the same rules as the other OS flags. Only "true" in any
                        ' case enables this OS.
                        _activeProduct.Item.Win7EmbeddedX64 = GetStringBooleanValue(_activeProductData.Os.Win7EmbeddedX64)
                        If _activeProduct.Item.Win7EmbeddedX64 Then
                            ' Each of the three detail values below falls back to its general
                            ' value separately.
                            _activeProduct.Item.Win7EmbeddedX64Allowed =
                                GetStringOrDefault(_activeProductData.Os.Win7EmbeddedX64Allowed,
                                                   _setupsIni.Params.Item.Win7EmbeddedX64Allowed)
                            _activeProduct.Item.Win7EmbeddedX64Excluded =
                                GetStringOrDefault(_activeProductData.Os.Win7EmbeddedX64Excluded,
                                                   _setupsIni.Params.Item.Win7EmbeddedX64Excluded)
                            ' Warning is the last value handled for Win7 Embedded x64.
                            _activeProduct.Item.Win7EmbeddedX64Warning =
                                GetStringOrDefault(_activeProductData.Os.Win7EmbeddedX64Warning,
                                                   _setupsIni.Params.Item.Win7EmbeddedX64Warning)
                        End If
                    End If

                    'Win 8
                    If String.IsNullOrEmpty(_activeProductData.Os.Win8) Then
                        ' Win8 starts the Windows 8 family of blocks and uses the same
                        ' inherit-or-parse rule.
                        _activeProduct.Item.Win8 = _setupsIni.Params.Item.Win8
                        ' When the inherited Win8 flag is False, the detail values are skipped.
                        If _activeProduct.Item.Win8 Then
                            ' The three general detail values are copied as a group while the
                            ' inherited flag is True.
                            _activeProduct.Item.Win8Allowed = _setupsIni.Params.Item.Win8Allowed
                            _activeProduct.Item.Win8Excluded = _setupsIni.Params.Item.Win8Excluded
                            _activeProduct.Item.Win8Warning = _setupsIni.Params.Item.Win8Warning
                        End If
                    Else
                        ' Example: a product with Win8 set to "false" and Win8Allowed set to "a"
                        ' leaves the item's Win8Allowed as it was. The "a" is never read.
                        _activeProduct.Item.Win8 = GetStringBooleanValue(_activeProductData.Os.Win8)
                        If _activeProduct.Item.Win8 Then
                            ' This line is reached only when the product enabled Win8. The
                            ' product's Allowed text is then preferred over the general value.
                            _activeProduct.Item.Win8Allowed = GetStringOrDefault(_activeProductData.Os.Win8Allowed,
                                                                                 _setupsIni.Params.Item.Win8Allowed)
                            ' Excluded uses the same per-value fallback as Allowed.
                            _activeProduct.Item.Win8Excluded = GetStringOrDefault(_activeProductData.Os.Win8Excluded,
                                                                                  _setupsIni.Params.Item.Win8Excluded)
                            ' Warning uses the same per-value fallback as Allowed.
                            _activeProduct.Item.Win8Warning = GetStringOrDefault(_activeProductData.Os.Win8Warning,
                                                                                 _setupsIni.Params.Item.Win8Warning)
                        End If
                    End If

                    'Win 8 x64
                    If String.IsNullOrEmpty(_activeProductData.Os.Win8x64) Then
                        ' Win8 x64 has its own flag, separate from Win8.
                        _activeProduct.Item.Win8X64 = _setupsIni.Params.Item.Win8X64
                        ' When the inherited Win8 x64 flag is False, the detail values are left as
                        ' they were.
                        If _activeProduct.Item.Win8X64 Then
                            _activeProduct.Item.Win8X64Allowed = _setupsIni.Params.Item.Win8X64Allowed
                            ' The general Excluded value is copied as it is, even when it is
                            ' empty.
                            _activeProduct.Item.Win8x64Excluded = _setupsIni.Params.Item.Win8x64Excluded
                            _activeProduct.Item.Win8X64Warning = _setupsIni.Params.Item.Win8X64Warning
                        End If
                    Else
                        ' The product's Win8x64 text is parsed. An unrecognised value such as "1"
                        ' gives False.
                        _activeProduct.Item.Win8X64 = GetStringBooleanValue(_activeProductData.Os.Win8x64)
                        If _activeProduct.Item.Win8X64 Then
                            ' Allowed falls back to the general Win8X64Allowed only when the
                            ' product text is empty.
                            _activeProduct.Item.Win8X64Allowed = GetStringOrDefault(_activeProductData.Os.Win8x64Allowed,
                                                                                    _setupsIni.Params.Item.Win8X64Allowed)
                            ' Excluded falls back to the general value only when the product text
                            ' is empty.
                            _activeProduct.Item.Win8x64Excluded =
                                GetStringOrDefault(_activeProductData.Os.Win8x64Excluded,
                                                   _setupsIni.Params.Item.Win8x64Excluded)
                            ' Warning falls back to the general value only when the product text
                            ' is empty.
                            _activeProduct.Item.Win8X64Warning = GetStringOrDefault(_activeProductData.Os.Win8x64Warning,
                                                                                    _setupsIni.Params.Item.Win8X64Warning)
                        End If
                    End If

                    'Win 8.1
                    If String.IsNullOrEmpty(_activeProductData.Os.Win81) Then
                        ' Win8.1 is held in the members named Win81. It is resolved separately
                        ' from Win8, so enabling Win8 does not affect it.
                        _activeProduct.Item.Win81 = _setupsIni.Params.Item.Win81
                        ' When the inherited Win8.1 flag is False, the block copies nothing
                        ' further.
                        If _activeProduct.Item.Win81 Then
                            _activeProduct.Item.Win81Allowed = _setupsIni.Params.Item.Win81Allowed
                            _activeProduct.Item.Win81Excluded = _setupsIni.Params.Item.Win81Excluded
                            ' The general Warning is copied last. An exception before this line
                            ' would leave Win81Warning unchanged.
                            _activeProduct.Item.Win81Warning = _setupsIni.Params.Item.Win81Warning
                        End If
                    Else
                        ' The product's Win81 text replaces the general Win81 flag completely once
                        ' it is non-empty.
                        _activeProduct.Item.Win81 = GetStringBooleanValue(_activeProductData.Os.Win81)
                        If _activeProduct.Item.Win81 Then
                            ' Allowed, Excluded and Warning for Win8.1 each fall back to their own
                            ' general value.
                            _activeProduct.Item.Win81Allowed = GetStringOrDefault(_activeProductData.Os.Win81Allowed,
                                                                                  _setupsIni.Params.Item.Win81Allowed)
                            _activeProduct.Item.Win81Excluded = GetStringOrDefault(_activeProductData.Os.Win81Excluded,
                                                                                   _setupsIni.Params.Item.Win81Excluded)
                            _activeProduct.Item.Win81Warning = GetStringOrDefault(_activeProductData.Os.Win81Warning,
                                                                                  _setupsIni.Params.Item.Win81Warning)
                        End If
                    End If

                    'Win 8.1 x64
                    If String.IsNullOrEmpty(_activeProductData.Os.Win81x64) Then
                        ' Win8.1 x64 is resolved in the same way as Win8.1 but from separate
                        ' entries.
                        _activeProduct.Item.Win81X64 = _setupsIni.Params.Item.Win81X64
                        ' When the inherited flag is False, the item's existing Win8.1 x64 details
                        ' remain.
                        If _activeProduct.Item.Win81X64 Then
                            _activeProduct.Item.Win81X64Allowed = _setupsIni.Params.Item.Win81X64Allowed
                            _activeProduct.Item.Win81x64Excluded = _setupsIni.Params.Item.Win81x64Excluded
                            _activeProduct.Item.Win81X64Warning = _setupsIni.Params.Item.Win81X64Warning
                        End If
                    Else
                        ' The product flag is parsed as "true" or "false" in any case. Any other
                        ' text gives False.
                        _activeProduct.Item.Win81X64 = GetStringBooleanValue(_activeProductData.Os.Win81x64)
                        If _activeProduct.Item.Win81X64 Then
                            ' Example: the product gives only Win81x64Warning "w" with the flag
                            ' set to "true". Allowed and Excluded then come from the general
                            ' settings, and Warning becomes "w".
                            _activeProduct.Item.Win81X64Allowed =
                                GetStringOrDefault(_activeProductData.Os.Win81x64Allowed,
                                                   _setupsIni.Params.Item.Win81X64Allowed)
                            _activeProduct.Item.Win81x64Excluded =
                                GetStringOrDefault(_activeProductData.Os.Win81x64Excluded,
                                                   _setupsIni.Params.Item.Win81x64Excluded)
                            _activeProduct.Item.Win81X64Warning =
                                GetStringOrDefault(_activeProductData.Os.Win81x64Warning,
                                                   _setupsIni.Params.Item.Win81X64Warning)
                        End If
                    End If

                    'Win2008R2
                    If String.IsNullOrEmpty(_activeProductData.Os.Win2008R2) Then
                        ' Win2008R2 is separate from the Win2008 block above. Both blocks always
                        ' run, and each sets its own flag.
                        _activeProduct.Item.Win2008R2 = _setupsIni.Params.Item.Win2008R2
                        ' When the inherited Win2008R2 flag is False, the detail values are
                        ' skipped.
                        If _activeProduct.Item.Win2008R2 Then
                            _activeProduct.Item.Win2008R2Allowed = _setupsIni.Params.Item.Win2008R2Allowed
                            _activeProduct.Item.Win2008R2Excluded = _setupsIni.Params.Item.Win2008R2Excluded
                            _activeProduct.Item.Win2008R2Warning = _setupsIni.Params.Item.Win2008R2Warning
                        End If
                    Else
                        ' Parsing the product's Win2008R2 text leaves the Win2008 result
                        ' untouched.
                        _activeProduct.Item.Win2008R2 = GetStringBooleanValue(_activeProductData.Os.Win2008R2)
                        If _activeProduct.Item.Win2008R2 Then
                            ' The three detail values below fall back independently to the general
                            ' Win2008R2 values.
                            _activeProduct.Item.Win2008R2Allowed =
                                GetStringOrDefault(_activeProductData.Os.Win2008R2Allowed,
                                                   _setupsIni.Params.Item.Win2008R2Allowed)
                            _activeProduct.Item.Win2008R2Excluded =
                                GetStringOrDefault(_activeProductData.Os.Win2008R2Excluded,
                                                   _setupsIni.Params.Item.Win2008R2Excluded)
                            _activeProduct.Item.Win2008R2Warning =
                                GetStringOrDefault(_activeProductData.Os.Win2008R2Warning,
                                                   _setupsIni.Params.Item.Win2008R2Warning)
                        End If
                    End If

                    'Win2012
                    If String.IsNullOrEmpty(_activeProductData.Os.Win2012) Then
                        ' Win2012 uses the same inherit-or-parse rule as the earlier server
                        ' entries.
                        _activeProduct.Item.Win2012 = _setupsIni.Params.Item.Win2012
                        ' The detail values are copied only when the inherited Win2012 flag is
                        ' True.
                        If _activeProduct.Item.Win2012 Then
                            _activeProduct.Item.Win2012Allowed = _setupsIni.Params.Item.Win2012Allowed
                            _activeProduct.Item.Win2012Excluded = _setupsIni.Params.Item.Win2012Excluded
                            _activeProduct.Item.Win2012Warning = _setupsIni.Params.Item.Win2012Warning
                        End If
                    Else
                        ' A non-empty product Win2012 entry decides the flag, whatever the general
                        ' Win2012 flag says.
                        _activeProduct.Item.Win2012 = GetStringBooleanValue(_activeProductData.Os.Win2012)
                        If _activeProduct.Item.Win2012 Then
                            ' Allowed, Excluded and Warning below each prefer the product text and
                            ' otherwise take the general value.
                            _activeProduct.Item.Win2012Allowed =
                                GetStringOrDefault(_activeProductData.Os.Win2012Allowed,
                                                   _setupsIni.Params.Item.Win2012Allowed)
                            _activeProduct.Item.Win2012Excluded =
                                GetStringOrDefault(_activeProductData.Os.Win2012Excluded,
                                                   _setupsIni.Params.Item.Win2012Excluded)
                            _activeProduct.Item.Win2012Warning =
                                GetStringOrDefault(_activeProductData.Os.Win2012Warning,
                                                   _setupsIni.Params.Item.Win2012Warning)
                        End If
                    End If

                    'Win2012R2
                    If String.IsNullOrEmpty(_activeProductData.Os.Win2012R2) Then
                        ' Win2012R2 is resolved separately from Win2012.
                        _activeProduct.Item.Win2012R2 = _setupsIni.Params.Item.Win2012R2
                        ' When the inherited flag is False, the existing Win2012R2 details are not
                        ' touched.
                        If _activeProduct.Item.Win2012R2 Then
                            _activeProduct.Item.Win2012R2Allowed = _setupsIni.Params.Item.Win2012R2Allowed
                            _activeProduct.Item.Win2012R2Excluded = _setupsIni.Params.Item.Win2012R2Excluded
                            _activeProduct.Item.Win2012R2Warning = _setupsIni.Params.Item.Win2012R2Warning
                        End If
                    Else
                        ' The product's Win2012R2 text is parsed without trimming, so surrounding
                        ' spaces give False.
                        _activeProduct.Item.Win2012R2 = GetStringBooleanValue(_activeProductData.Os.Win2012R2)
                        If _activeProduct.Item.Win2012R2 Then
                            ' Each detail value falls back to the general Win2012R2 value on its
                            ' own.
                            _activeProduct.Item.Win2012R2Allowed =
                                GetStringOrDefault(_activeProductData.Os.Win2012R2Allowed,
                                                   _setupsIni.Params.Item.Win2012R2Allowed)
                            _activeProduct.Item.Win2012R2Excluded =
                                GetStringOrDefault(_activeProductData.Os.Win2012R2Excluded,
                                                   _setupsIni.Params.Item.Win2012R2Excluded)
                            _activeProduct.Item.Win2012R2Warning =
                                GetStringOrDefault(_activeProductData.Os.Win2012R2Warning,
                                                   _setupsIni.Params.Item.Win2012R2Warning)
                        End If
                    End If

                    'Win10
                    If String.IsNullOrEmpty(_activeProductData.Os.Win10) Then
                        ' Win10 is the first block with five detail values instead of three.
                        _activeProduct.Item.Win10 = _setupsIni.Params.Item.Win10
                        ' When the inherited Win10 flag is False, none of the five detail values
                        ' is changed.
                        If _activeProduct.Item.Win10 Then
                            ' Allowed, Excluded and Warning are copied from the general settings,
                            ' followed by the two logical-operator values.
                            _activeProduct.Item.Win10Allowed = _setupsIni.Params.Item.Win10Allowed
                            _activeProduct.Item.Win10Excluded = _setupsIni.Params.Item.Win10Excluded
                            _activeProduct.Item.Win10Warning = _setupsIni.Params.Item.Win10Warning
                            ' Only Win10, Win10 x64, Win2019, Win11 and Win2022 carry the two
                            ' logical-operator values. Other OS blocks have no such values to
                            ' copy. A new OS that needs them must add them in both branches.
                            _activeProduct.Item.Win10ExcludedLogicalOp = _setupsIni.Params.Item.Win10ExcludedLogicalOp
                            ' The warning operator is copied exactly as it stands in the general
                            ' settings. Its content is not checked or parsed here.
                            _activeProduct.Item.Win10WarningLogicalOp = _setupsIni.Params.Item.Win10WarningLogicalOp
                        End If
                    Else
                        ' The product's Win10 text decides the flag. The five detail values below
                        ' are read only when it parses to True.
                        _activeProduct.Item.Win10 = GetStringBooleanValue(_activeProductData.Os.Win10)
                        If _activeProduct.Item.Win10 Then
                            ' The Win10 Allowed, Excluded and Warning values each fall back to
                            ' their general value separately.
                            _activeProduct.Item.Win10Allowed = GetStringOrDefault(_activeProductData.Os.Win10Allowed,
                                                                                  _setupsIni.Params.Item.Win10Allowed)
                            _activeProduct.Item.Win10Excluded = GetStringOrDefault(_activeProductData.Os.Win10Excluded,
                                                                                   _setupsIni.Params.Item.Win10Excluded)
                            _activeProduct.Item.Win10Warning = GetStringOrDefault(_activeProductData.Os.Win10Warning,
                                                                                  _setupsIni.Params.Item.Win10Warning)
                            ' The logical-operator values also fall back one by one. A product can
                            ' set only the excluded operator and still take the warning operator
                            ' from the general settings.
                            _activeProduct.Item.Win10ExcludedLogicalOp =
                                GetStringOrDefault(_activeProductData.Os.Win10ExcludedLogicalOp,
                                                   _setupsIni.Params.Item.Win10ExcludedLogicalOp)
                            ' The warning operator falls back to the general value when the
                            ' product entry is empty.
                            _activeProduct.Item.Win10WarningLogicalOp =
                                GetStringOrDefault(_activeProductData.Os.Win10WarningLogicalOp,
                                                   _setupsIni.Params.Item.Win10WarningLogicalOp)
                        End If
                    End If

                    'Win10 x64
                    If String.IsNullOrEmpty(_activeProductData.Os.Win10x64) Then
                        ' Win10 x64 carries its own pair of logical-operator values, separate from
                        ' those of Win10.
                        _activeProduct.Item.Win10X64 = _setupsIni.Params.Item.Win10X64
                        ' When the inherited Win10 x64 flag is False, all five detail values stay
                        ' as they were.
                        If _activeProduct.Item.Win10X64 Then
                            _activeProduct.Item.Win10X64Allowed = _setupsIni.Params.Item.Win10X64Allowed
                            _activeProduct.Item.Win10x64Excluded = _setupsIni.Params.Item.Win10x64Excluded
                            _activeProduct.Item.Win10X64Warning = _setupsIni.Params.Item.Win10X64Warning
                            ' The excluded operator is copied from the general Win10 x64 settings,
                            ' not from the Win10 settings.
                            _activeProduct.Item.Win10X64ExcludedLogicalOp =
                                _setupsIni.Params.Item.Win10X64ExcludedLogicalOp
                            ' The warning operator is also taken from the general Win10 x64
                            ' settings.
                            _activeProduct.Item.Win10X64WarningLogicalOp =
                                _setupsIni.Params.Item.Win10X64WarningLogicalOp
                        End If
                    Else
                        ' The product's Win10x64 text is parsed, and the result is stored in the
                        ' item's Win10X64.
                        _activeProduct.Item.Win10X64 = GetStringBooleanValue(_activeProductData.Os.Win10x64)
                        If _activeProduct.Item.Win10X64 Then
                            ' The five values below each take the product text when it is
                            ' non-empty, and otherwise the general Win10 x64 value.
                            _activeProduct.Item.Win10X64Allowed =
                                GetStringOrDefault(_activeProductData.Os.Win10x64Allowed,
                                                   _setupsIni.Params.Item.Win10X64Allowed)
                            _activeProduct.Item.Win10x64Excluded =
                                GetStringOrDefault(_activeProductData.Os.Win10x64Excluded,
                                                   _setupsIni.Params.Item.Win10x64Excluded)
                            _activeProduct.Item.Win10X64Warning =
                                GetStringOrDefault(_activeProductData.Os.Win10x64Warning,
                                                   _setupsIni.Params.Item.Win10X64Warning)
                            ' Example: the product sets Win10x64 to "true" and
                            ' Win10x64ExcludedLogicalOp to "o", and nothing else. The excluded
                            ' operator becomes "o", and the warning operator comes from the
                            ' general settings.
                            _activeProduct.Item.Win10X64ExcludedLogicalOp =
                                GetStringOrDefault(_activeProductData.Os.Win10x64ExcludedLogicalOp,
                                                   _setupsIni.Params.Item.Win10X64ExcludedLogicalOp)
                            ' The warning operator for Win10 x64 falls back on its own.
                            _activeProduct.Item.Win10X64WarningLogicalOp =
                                GetStringOrDefault(_activeProductData.Os.Win10x64WarningLogicalOp,
                                                   _setupsIni.Params.Item.Win10X64WarningLogicalOp)
                        End If
                    End If

                    'Win2016
                    If String.IsNullOrEmpty(_activeProductData.Os.Win2016) Then
                        ' Win2016 handles only the three detail values, with no logical-operator
                        ' values, unlike the Win10 blocks before it.
                        _activeProduct.Item.Win2016 = _setupsIni.Params.Item.Win2016
                        ' When the inherited Win2016 flag is False, the detail values are skipped.
                        If _activeProduct.Item.Win2016 Then
                            _activeProduct.Item.Win2016Allowed = _setupsIni.Params.Item.Win2016Allowed
                            _activeProduct.Item.Win2016Excluded = _setupsIni.Params.Item.Win2016Excluded
                            _activeProduct.Item.Win2016Warning = _setupsIni.Params.Item.Win2016Warning
                        End If
                    Else
                        ' The product's Win2016 text is parsed. Only "true" in any case enables
                        ' this OS.
                        _activeProduct.Item.Win2016 = GetStringBooleanValue(_activeProductData.Os.Win2016)
                        If _activeProduct.Item.Win2016 Then
                            ' Each of the three Win2016 detail values below falls back separately.
                            _activeProduct.Item.Win2016Allowed =
                                GetStringOrDefault(_activeProductData.Os.Win2016Allowed,
                                                   _setupsIni.Params.Item.Win2016Allowed)
                            _activeProduct.Item.Win2016Excluded =
                                GetStringOrDefault(_activeProductData.Os.Win2016Excluded,
                                                   _setupsIni.Params.Item.Win2016Excluded)
                            _activeProduct.Item.Win2016Warning =
                                GetStringOrDefault(_activeProductData.Os.Win2016Warning,
                                                   _setupsIni.Params.Item.Win2016Warning)
                        End If
                    End If

                    'Win2019
                    If String.IsNullOrEmpty(_activeProductData.Os.Win2019) Then
                        ' Win2019 again carries five detail values, including the two
                        ' logical-operator values.
                        _activeProduct.Item.Win2019 = _setupsIni.Params.Item.Win2019
                        ' When the inherited Win2019 flag is False, all five Win2019 detail values
                        ' keep their earlier contents.
                        If _activeProduct.Item.Win2019 Then
                            _activeProduct.Item.Win2019Allowed = _setupsIni.Params.Item.Win2019Allowed
                            _activeProduct.Item.Win2019Excluded = _setupsIni.Params.Item.Win2019Excluded
                            _activeProduct.Item.Win2019Warning = _setupsIni.Params.Item.Win2019Warning
                            ' The two Win2019 operator values are copied together with the other
                            ' general Win2019 details.
                            _activeProduct.Item.Win2019ExcludedLogicalOp = _setupsIni.Params.Item.Win2019ExcludedLogicalOp
                            _activeProduct.Item.Win2019WarningLogicalOp = _setupsIni.Params.Item.Win2019WarningLogicalOp
                        End If
                    Else
                        ' A non-empty product Win2019 entry overrides the general flag completely.
                        _activeProduct.Item.Win2019 = GetStringBooleanValue(_activeProductData.Os.Win2019)
                        If _activeProduct.Item.Win2019 Then
                            ' The five values below prefer the product text and otherwise take the
                            ' general Win2019 values.
                            _activeProduct.Item.Win2019Allowed =
                                GetStringOrDefault(_activeProductData.Os.Win2019Allowed,
                                                   _setupsIni.Params.Item.Win2019Allowed)
                            _activeProduct.Item.Win2019Excluded =
                                GetStringOrDefault(_activeProductData.Os.Win2019Excluded,
                                                   _setupsIni.Params.Item.Win2019Excluded)
                            _activeProduct.Item.Win2019Warning =
                                GetStringOrDefault(_activeProductData.Os.Win2019Warning,
                                                   _setupsIni.Params.Item.Win2019Warning)
                            ' The operator values fall back independently of Allowed, Excluded and
                            ' Warning.
                            _activeProduct.Item.Win2019ExcludedLogicalOp =
                                GetStringOrDefault(_activeProductData.Os.Win2019ExcludedLogicalOp,
                                                   _setupsIni.Params.Item.Win2019ExcludedLogicalOp)
                            _activeProduct.Item.Win2019WarningLogicalOp =
                                GetStringOrDefault(_activeProductData.Os.Win2019WarningLogicalOp,
                                                   _setupsIni.Params.Item.Win2019WarningLogicalOp)
                        End If
                    End If

                    'Win11
                    If String.IsNullOrEmpty(_activeProductData.Os.Win11) Then
                        ' Win11 has five detail values, the same as Win10 and Win2019.
                        _activeProduct.Item.Win11 = _setupsIni.Params.Item.Win11
                        ' When the inherited Win11 flag is False, the block leaves the item's
                        ' Win11 details unchanged.
                        If _activeProduct.Item.Win11 Then
                            _activeProduct.Item.Win11Allowed = _setupsIni.Params.Item.Win11Allowed
                            _activeProduct.Item.Win11Excluded = _setupsIni.Params.Item.Win11Excluded
                            _activeProduct.Item.Win11Warning = _setupsIni.Params.Item.Win11Warning
                            ' The Win11 operator values come from the general settings together
                            ' with the other three details.
                            _activeProduct.Item.Win11ExcludedLogicalOp = _setupsIni.Params.Item.Win11ExcludedLogicalOp
                            _activeProduct.Item.Win11WarningLogicalOp = _setupsIni.Params.Item.Win11WarningLogicalOp
                        End If
                    Else
                        ' The product's Win11 text is parsed, and any text other than "true" or
                        ' "false" gives False.
                        _activeProduct.Item.Win11 = GetStringBooleanValue(_activeProductData.Os.Win11)
                        If _activeProduct.Item.Win11 Then
                            ' Each of the five Win11 values below falls back to its general value
                            ' on its own.
                            _activeProduct.Item.Win11Allowed =
                                            GetStringOrDefault(_activeProductData.Os.Win11Allowed,
                                                               _setupsIni.Params.Item.Win11Allowed)
                            _activeProduct.Item.Win11Excluded =
                                GetStringOrDefault(_activeProductData.Os.Win11Excluded,
                                                   _setupsIni.Params.Item.Win11Excluded)
                            _activeProduct.Item.Win11Warning =
                                GetStringOrDefault(_activeProductData.Os.Win11Warning,
                                                   _setupsIni.Params.Item.Win11Warning)
                            ' An empty product operator takes the general operator, and the
                            ' general value is returned even when it too is empty.
                            _activeProduct.Item.Win11ExcludedLogicalOp =
                                GetStringOrDefault(_activeProductData.Os.Win11ExcludedLogicalOp,
                                                   _setupsIni.Params.Item.Win11ExcludedLogicalOp)
                            _activeProduct.Item.Win11WarningLogicalOp =
                                GetStringOrDefault(_activeProductData.Os.Win11WarningLogicalOp,
                                                   _setupsIni.Params.Item.Win11WarningLogicalOp)
                        End If
                    End If

                    'Win2022
                    If String.IsNullOrEmpty(_activeProductData.Os.Win2022) Then
                        ' Win2022 is the last OS block. After it, control leaves the Try normally.
                        _activeProduct.Item.Win2022 = _setupsIni.Params.Item.Win2022
                        ' When the inherited Win2022 flag is False, the five Win2022 detail values
                        ' are not changed.
                        If _activeProduct.Item.Win2022 Then
                            _activeProduct.Item.Win2022Allowed = _setupsIni.Params.Item.Win2022Allowed
                            _activeProduct.Item.Win2022Excluded = _setupsIni.Params.Item.Win2022Excluded
                            _activeProduct.Item.Win2022Warning = _setupsIni.Params.Item.Win2022Warning
                            ' The operator values are copied together with the other general
                            ' Win2022 details.
                            _activeProduct.Item.Win2022ExcludedLogicalOp = _setupsIni.Params.Item.Win2022ExcludedLogicalOp
                            _activeProduct.Item.Win2022WarningLogicalOp = _setupsIni.Params.Item.Win2022WarningLogicalOp
                        End If
                    Else
                        ' The product's Win2022 text decides the flag for this OS.
                        _activeProduct.Item.Win2022 = GetStringBooleanValue(_activeProductData.Os.Win2022)
                        If _activeProduct.Item.Win2022 Then
                            ' The five values below each prefer non-empty product text over the
                            ' general Win2022 value.
                            _activeProduct.Item.Win2022Allowed =
                                            GetStringOrDefault(_activeProductData.Os.Win2022Allowed,
                                                               _setupsIni.Params.Item.Win2022Allowed)
                            _activeProduct.Item.Win2022Excluded =
                                GetStringOrDefault(_activeProductData.Os.Win2022Excluded,
                                                   _setupsIni.Params.Item.Win2022Excluded)
                            _activeProduct.Item.Win2022Warning =
                                GetStringOrDefault(_activeProductData.Os.Win2022Warning,
                                                   _setupsIni.Params.Item.Win2022Warning)
                            ' The excluded operator falls back separately from the warning
                            ' operator.
                            _activeProduct.Item.Win2022ExcludedLogicalOp =
                                GetStringOrDefault(_activeProductData.Os.Win2022ExcludedLogicalOp,
                                                   _setupsIni.Params.Item.Win2022ExcludedLogicalOp)
                            ' The warning operator is the final value written by this method on
                            ' the normal path.
                            _activeProduct.Item.Win2022WarningLogicalOp =
                                GetStringOrDefault(_activeProductData.Os.Win2022WarningLogicalOp,
                                                   _setupsIni.Params.Item.Win2022WarningLogicalOp)
                        End If
                    End If

                Else
                    ' Only the Initialized flag changes here. All OS flags and detail values on
                    ' the item keep their earlier contents.
                    _activeProduct.Item.Initialized = False
                End If
            Catch ex As Exception
                ' The exception is logged and the method returns normally. The item may then hold
                ' a mix of new and old OS values.
                CommonFunction.PrintLogError(ex, "")
            End Try
        End Sub

        ''' <summary>
        ''' Returns the product value when it has any text, otherwise the general default. A value
        ''' of only spaces counts as set and is returned unchanged. For example, ("", "x") gives
        ''' "x", while (" ", "x") gives " ".
        ''' </summary>
        Private Function GetStringOrDefault(value As String, defaultValue As String) As String
            ' String.IsNullOrEmpty accepts Nothing, so this check itself does not throw for a
            ' missing value.
            Try
                ' Both Nothing and "" select the default. The default itself is returned as given,
                ' even when it is also empty.
                If String.IsNullOrEmpty(value) Then
                    ' Example: (Nothing, "gen") gives "gen", while (Nothing, Nothing) gives
                    ' Nothing. Callers can therefore receive Nothing when neither source has a
                    ' value.
                    Return defaultValue
                End If
                ' Non-empty text is returned exactly as given, with no trimming or case change.
                ' For example, " TRUE " stays " TRUE ".
                Return value
            Catch ex As Exception
                ' Any exception is logged before a value is returned.
                CommonFunction.PrintLogError(ex, "")
                ' After an exception the result is String.Empty, not defaultValue.
                Return String.Empty
            End Try
        End Function

        ''' <summary>
        ''' Reads an OS flag from setup file text. The comparison ignores case, but leading and
        ''' trailing spaces still count. Every value other than "true" or "false" is treated as
        ''' False, so a typo disables the OS instead of raising an error.
        ''' </summary>
        Private Function GetStringBooleanValue(value As String) As Boolean
            ' The Try makes a Nothing argument produce False rather than an exception for the
            ' caller.
            Try
                ' Lowering uses the invariant culture, so the result does not depend on the
                ' machine's culture settings. Text cannot equal both words, so testing "false"
                ' first does not change any result.
                If value.ToLowerInvariant() = "false" Then
                    Return False
                End If
                ' Only the exact text "true", in any letter case, returns True.
                If value.ToLowerInvariant() = "true" Then
                    Return True
                End If
                ' Unknown text maps to False, the same as an explicit "false". Callers cannot tell
                ' the two apart.
                Return False
            Catch ex As Exception
                ' A Nothing argument ends up here, since ToLowerInvariant is called on it. It is
                ' logged and treated as False. The callers above only pass non-empty text.
                CommonFunction.PrintLogError(ex, "")
                ' Whatever the cause of the exception, the method returns False, the same result
                ' as for unknown text.
                Return False
            End Try
        End Function

        ''' <summary>
        ''' get the OpfileStartOnEndWorkingDir section from Setups.ini
        ''' </summary>
        Private Sub IniOPFileStartOnEndWorkingDirSection()
            ' Failures are logged and swallowed, the same as in the OS section, so a missing
            ' product data object does not stop the caller.
            Try
                ' When the product has no such section, the product's list is left as it was.
                ' Unlike the OS values, nothing is taken from the general settings here.
                If _activeProductData.OpfileStartOnEndWorkingDir IsNot Nothing Then
                    ' The product's list reference is set to the list held by the section object.
                    ' Later changes made through either reference are seen by both.
                    _activeProduct.ListOpfileStartOnEndWorkingDir = _
                        _activeProductData.OpfileStartOnEndWorkingDir.ListOpfileStartOnEndWorkingDir
                End If
            Catch ex As Exception
                ' The exception is logged and swallowed. The product's list keeps whatever
                ' reference it held before the call.
                CommonFunction.PrintLogError(ex, "")
            End Try
        End Sub

#End Region

    End Class
End Namespace
