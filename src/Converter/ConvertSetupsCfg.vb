' Converts an old-format Setups.cfg into a new-format one by reading it into _readIni and
' rebuilding each section in _iniFile2. Start fills _iniFile2 in the order General, Files,
' IniFile, StartAppl, StartApplAfter, and SaveNewIniFile writes the result, so Start must run
' first. Numbered keys are read from index 1 upward until the first empty value. Each section
' converter catches and logs its own exceptions, so a failure in one section does not stop the
' others from being built.
Imports System.Text
Imports Siemens.Automation.Setup.RaSetup.StaticClasses

Namespace Converter

    Public Class ConvertSetupsCfg
        ''' <summary>
        ''' Source reader; it stays unloaded when the old file does not exist, and conversion still
        ''' runs against it.
        ''' </summary>
        Private _readIni As IniFile2
        ''' <summary>
        ''' Target document that the converters fill and SaveNewIniFile writes out.
        ''' </summary>
        Private _iniFile2 As IniFile2
        Public Sub New()
            _readIni = New IniFile2()
            _iniFile2 = New IniFile2()
        End Sub

        Public Sub Start(ByVal fileFullPath As String)
            Try
                ' A missing file is not an error here; every section is still created using the
                ' default values passed to GetKeyValue.
                If IO.File.Exists(fileFullPath) Then
                    _readIni.Load(fileFullPath, False)
                End If
                ' This call order decides the order in which sections are added to the target.
                ConvertGeneralSection()
                ConvertFilesSection()
                ConvertIniFileSection()
                ConvertStartApplSection("StartAppl")
                ConvertStartApplSection("StartApplAfter")
            Catch ex As Exception
                CommonFunction.PrintLogError(ex, "")
            End Try
        End Sub
        Public Sub SaveNewIniFile(ByVal savePath As String)
            Try
                ' The new file takes the same name as the old one, so the old content is copied
                ' aside first and then overwritten.
                Dim setupsCfgFileFullPath As String = IO.Path.Combine(savePath, "Setups.cfg")
                CommonFunction.PrintLog("Copy Setups.cfg to SetupsCfg.oldformat Path=" & setupsCfgFileFullPath, True)
                If IO.File.Exists(setupsCfgFileFullPath) Then
                    ' The copy overwrites any earlier SetupsCfg.oldformat, so only the latest
                    ' original is kept.
                    IO.File.Copy(setupsCfgFileFullPath, IO.Path.Combine(savePath, "SetupsCfg.oldformat"), True)
                End If
                CommonFunction.PrintLog("Save new Format", True)
                ' Saving as ASCII means characters outside ASCII in any value are not written as
                ' they were.
                _iniFile2.Save(setupsCfgFileFullPath, System.Text.Encoding.ASCII, False, True)
            Catch ex As Exception
                CommonFunction.PrintLogError(ex, "")
            End Try
        End Sub
        ''' <summary>
        ''' Copies the numbered ApplN/WaitN/AbortIfNotZeroN entries and keeps their numbers
        ''' unchanged. The loop stops at the first missing ApplN, so with Appl1 and Appl3 present
        ''' only Appl1 is carried over. WaitN and AbortIfNotZeroN default to YES when absent.
        ''' </summary>
        Private Sub ConvertStartApplSection(ByVal sectioName As String)
            Dim itAppl As String = String.Empty
            Dim itWait As String = String.Empty
            Dim itAbortIfNotZero As String = String.Empty

            Dim iCount = 1
            Try
                ' The section is added even when the source has no Appl1, so the output always
                ' contains it.
                Dim newSection = _iniFile2.AddSection(sectioName, "")
                While True
                    itAppl = _readIni.GetKeyValue(sectioName, "Appl" & iCount, "")
                    If String.IsNullOrEmpty(itAppl) Then Exit While
                    itWait = _readIni.GetKeyValue(sectioName, "Wait" & iCount, "YES")
                    itAbortIfNotZero = _readIni.GetKeyValue(sectioName, "AbortIfNotZero" & iCount, "YES")

                    newSection.AddKey("Appl" & iCount, "", True, True).Value = itAppl
                    newSection.AddKey("Wait" & iCount, "", True, False).Value = itWait
                    ' StartApplAfter entries lose their AbortIfNotZero value; it is read but never
                    ' written for that section.
                    If sectioName <> "StartApplAfter" Then
                        newSection.AddKey("AbortIfNotZero" & iCount, "", True, False).Value = itAbortIfNotZero
                    End If

                    iCount = iCount + 1
                End While
            Catch ex As Exception
                CommonFunction.PrintLogError(ex, "")
            End Try
        End Sub
        ''' <summary>
        ''' Copies IniFile entries but drops those that set setups.ini [settings] path or drive to
        ''' %CD%. Kept entries are renumbered without gaps through validCount. Example: if entries 1
        ''' and 2 are the path and drive rules and entry 3 is something else, entry 3 is written as
        ''' FileName1/Section1/Entry1/NewValue1.
        ''' </summary>
        Private Sub ConvertIniFileSection()
            Dim itFileName As String = String.Empty
            Dim itSection As String = String.Empty
            Dim itEntry As String = String.Empty
            Dim itNewValue As String = String.Empty

            Dim iCount As Integer = 1
            ' validCount advances only for kept entries, while iCount walks the source numbering.
            Dim validCount = 1
            Try
                Dim newSection = _iniFile2.AddSection("IniFile", "")
                While True
                    itFileName = _readIni.GetKeyValue("IniFile", "FileName" & iCount, "")
                    If String.IsNullOrEmpty(itFileName) Then Exit While
                    itSection = _readIni.GetKeyValue("IniFile", "Section" & iCount, "")
                    itEntry = _readIni.GetKeyValue("IniFile", "Entry" & iCount, "")
                    itNewValue = _readIni.GetKeyValue("IniFile", "NewValue" & iCount, "")

                    ' All four fields are compared case-insensitively, and both matching branches
                    ' are empty so that the entry is skipped.
                    If itFileName.Equals("setups.ini", StringComparison.InvariantCultureIgnoreCase) AndAlso itSection.Equals("settings", StringComparison.InvariantCultureIgnoreCase) AndAlso _
                        itEntry.Equals("path", StringComparison.InvariantCultureIgnoreCase) AndAlso itNewValue.Equals("%CD%", StringComparison.InvariantCultureIgnoreCase) Then
                    ElseIf itFileName.Equals("setups.ini", StringComparison.InvariantCultureIgnoreCase) AndAlso itSection.Equals("settings", StringComparison.InvariantCultureIgnoreCase) AndAlso _
                     itEntry.Equals("drive", StringComparison.InvariantCultureIgnoreCase) AndAlso itNewValue.Equals("%CD%", StringComparison.InvariantCultureIgnoreCase) Then
                    Else
                        newSection.AddKey("FileName" & validCount, "", True, True).Value = itFileName
                        newSection.AddKey("Section" & validCount, "", True, False).Value = itSection
                        newSection.AddKey("Entry" & validCount, "", True, False).Value = itEntry
                        newSection.AddKey("NewValue" & validCount, "", True, False).Value = itNewValue
                        validCount = validCount + 1
                    End If
                    iCount = iCount + 1
                End While
            Catch ex As Exception
                CommonFunction.PrintLogError(ex, "")
            End Try
        End Sub
        ''' <summary>
        ''' The output Files list always begins with 22 fixed file names, and source entries are
        ''' appended after them. A source name is skipped when it matches a fixed name or one of the
        ''' names in the third case. Example: source FileName1=setup.ex_ and FileName2=My.dll gives
        ''' only My.dll, written as FileName23.
        ''' </summary>
        Private Sub ConvertFilesSection()
            Dim itFileName As String = String.Empty
            Dim iCount As Integer = 1

            ' Starts at 23 because FileName1 to FileName22 are taken by the fixed list below, so
            ' this number must follow that list's length.
            Dim validCount = 23
            Try
                Dim newSection = _iniFile2.AddSection("Files", "")
                newSection.AddKey("FileName1", "", True, False).Value = "Setup.exe"
                newSection.AddKey("FileName2", "", True, False).Value = "rs.exe"
                newSection.AddKey("FileName3", "", True, False).Value = "rs.exe.config"
                newSection.AddKey("FileName4", "", True, False).Value = "Sia.Engine.dll"
                newSection.AddKey("FileName5", "", True, False).Value = "Sia.Engine.dll.config"
                newSection.AddKey("FileName6", "", True, False).Value = "Setup.Core.dll"
                newSection.AddKey("FileName7", "", True, False).Value = "Setup.Core.dll.config"
                newSection.AddKey("FileName8", "", True, False).Value = "Setups.ini"
                newSection.AddKey("FileName9", "", True, False).Value = "Welcome.bmp"
                newSection.AddKey("FileName10", "", True, False).Value = "Splash.bmp"
                newSection.AddKey("FileName11", "", True, False).Value = "Top.bmp"
                newSection.AddKey("FileName12", "", True, False).Value = "Top1.bmp"
                newSection.AddKey("FileName13", "", True, False).Value = "Top2.bmp"
                newSection.AddKey("FileName14", "", True, False).Value = "setup\de-DE.rulf"
                newSection.AddKey("FileName15", "", True, False).Value = "setup\en-US.rulf"
                newSection.AddKey("FileName16", "", True, False).Value = "setup\es-ES.rulf"
                newSection.AddKey("FileName17", "", True, False).Value = "setup\fr-FR.rulf"
                newSection.AddKey("FileName18", "", True, False).Value = "setup\it-IT.rulf"
                newSection.AddKey("FileName19", "", True, False).Value = "setup\ja-JP.rulf"
                newSection.AddKey("FileName20", "", True, False).Value = "setup\ko-KR.rulf"
                newSection.AddKey("FileName21", "", True, False).Value = "setup\zh-CN.rulf"
                newSection.AddKey("FileName22", "", True, False).Value = "setup\zh-TW.rulf"

                While True
                    itFileName = _readIni.GetKeyValue("Files", "FileName" & iCount, "")
                    If String.IsNullOrEmpty(itFileName) Then Exit While

                    ' Lower-casing makes the match case-insensitive, but paths are compared
                    ' literally, so a different separator or a leading directory does not match.
                    Select Case itFileName.ToLower()
                        ' Names already written in the fixed list are skipped so they are not
                        ' listed twice.
                        Case "setup.exe", "rs.exe", "rs.exe.config", "sia.engine.dll", "sia.engine.dll.config", "setup.core.dll", "setup.core.dll.config", "setups.ini"
                        Case "welcome.bmp", "splash.bmp", "top.bmp", "top1.bmp", "top2.bmp", _
                             "setup\de-de.rulf", "setup\en-us.rulf", "setup\es-es.rulf", "setup\fr-fr.rulf", "setup\it-it.rulf", "setup\ja-jp.rulf", "setup\ko-kr.rulf", "setup\zh-cn.rulf", "setup\zh-tw.rulf"
                        ' These names are dropped from the converted list entirely.
                        Case "setup.ex_", "vb6stkit.dll", "msvbvm60.dll", "comct332.ocx", "comdlg32.ocx", _
                             "mscomct2.ocx", "mscomctl.ocx", "richtx32.ocx", "secon_x64.exe.manifest"
                        Case Else
                            ' The name keeps its original casing, and source gaps are closed
                            ' because validCount advances only here.
                            newSection.AddKey("FileName" & validCount, "", True, False).Value = itFileName
                            validCount = validCount + 1
                    End Select
                    iCount = iCount + 1
                End While
            Catch ex As Exception
                CommonFunction.PrintLogError(ex, "")
            End Try
        End Sub

        ''' <summary>
        ''' Each General key is copied when present, or set to the default passed to GetKeyValue, so
        ''' all six keys are always written. The second AddKey argument carries text describing the
        ''' valid values.
        ''' </summary>
        Private Sub ConvertGeneralSection()
            Try
                Dim newSection = _iniFile2.AddSection("General", "")
                newSection.AddKey("CopyToDisk", "Valid:{YES, NO}", True, False).Value = _readIni.GetKeyValue("General", "CopyToDisk", "YES")
                newSection.AddKey("DestDir", "Valid:{string}. E.g.: c:\Temp\Rahmensetup; \Siemens\Automation\Rahmensetup\; %ALLUSERSPROFILE%\Siemens\Automation\Rahmensetup\", True, False).Value = _readIni.GetKeyValue("General", "DestDir", "%ALLUSERSPROFILE%\Siemens\Automation\Rahmensetup\")
                newSection.AddKey("ExeName", "Valid:{string}. E.g.: rs.exe; Instdata\rs.exe", True, False).Value = _readIni.GetKeyValue("General", "ExeName", "rs.exe")
                newSection.AddKey("BundleDirInARGS", "Valid:{YES (Default), NO}", True, False).Value = _readIni.GetKeyValue("General", "BundleDirInARGS", "YES")
                newSection.AddKey("ReservedPathLength", "Valid:{integer (Default 50)}", True, False).Value = _readIni.GetKeyValue("General", "ReservedPathLength", "50")
                newSection.AddKey("RequireDotNetVersion", "Valid:{x.y (Default 0)}", True, False).Value = _readIni.GetKeyValue("General", "RequireDotNetVersion", "0")
            Catch ex As Exception
                CommonFunction.PrintLogError(ex, "")
            End Try
        End Sub

    End Class
End Namespace
