Imports Siemens.Automation.Setup.RaSetup.ParameterFiles.IniFiles
Imports Siemens.Automation.Setup.RaSetup.StaticClasses

Namespace Data
    ''' <summary>
    ''' Wraps one ProductXML data set and gives name-based access to its tables; every lookup
    ''' catches its own exceptions and reports failure as False or Nothing instead of throwing.
    ''' </summary>
    Public Class BundleXmlAdapter
        ''' <summary>
        ''' The column enums number the columns from zero in the order they are listed, for the
        ''' table named like the enum; for example, Dependencies.Sequence is column 6.
        ''' </summary>
        Public Enum DependenciesXMLColumn
            Id = 0
            SsfCodeId = 1
            Command = 2
            AdditionalType = 3
            AdditionalSsfCode = 4
            TargetSSFCode = 5
            Sequence = 6
        End Enum
        Public Enum DependencyTermXMLColumn
            Id = 0
            DependencyId = 1
            Term = 2
        End Enum
        Public Enum OSXMLColumn
            Id = 0
            SSFCodeId = 1
            WarningGeneral = 2
            DefaultValue = 3
        End Enum

        Public Enum OsItemXMLColumn
            Id = 0
            OSId = 1
            OSName = 2
            Switch = 3
            Excluded = 4
            Allowed = 5
            Warning = 6
            ExcludedLogicalOp = 7
            WarningLogicalOp = 8
        End Enum
        Public Enum PackageLanguageDependentTermMsgXMLColumn
            Id = 0
            PLDId = 1
            TermMsgId = 2
            TermMsg = 3
        End Enum
        Public Enum PackageLanguageDependentXMLColumn
            Id = 0
            SSFCodeId = 1
            Language = 2
            Title = 3
            Description = 4
            TermMsgOS = 5
        End Enum
        Public Enum PackageUnitColumn
            Id = 0
            SSFCodeId = 1
            Preselect = 2
            SelectTerm = 3
            SetupLanguageDefault = 4
        End Enum

        Public Enum TermsXMLColumn
            Id = 0
            SSFCodeId = 1
            Term = 2
        End Enum
        Public Enum TreeviewXMLColumn
            Id = 0
            SSFCodeId = 1
            Sequence = 2
            Hierarchy = 3
        End Enum
        Public Enum UnUpDepCommonXMLColumn
            Id = 0
            SSFCodeId = 1
            SSFCode = 2
        End Enum

        Public Enum UninstallDependenciesXMLColumn
            Id = 0
            SSFCodeId = 1
            SSFCode = 2
        End Enum

        Public Enum UninstallOrderXMLColumn
            Id = 0
            SSFCodeId = 1
            Sequence = 2
            SSFCode = 3
        End Enum
        Public Enum UpdateDependenciesXMLColumn
            Id = 0
            SSFCodeId = 1
            SSFCode = 2
        End Enum

        ''' <summary>
        ''' All tables live in this single instance; ReadXML refills it, and every other member
        ''' reads it or changes it.
        ''' </summary>
        Private _productXML As New ProductXML
        ''' <summary>
        ''' Member names are turned into table names through ToString, so renaming a member changes
        ''' which table the enum overloads look up.
        ''' </summary>
        Public Enum DataTableNames
            Dependencies
            DependencyTerms
            Info
            OS
            OsItem
            PackageIncludeSSFCode
            PackageLanguageDependent
            PackageLanguageDependentTermMsg
            PackageUnit
            SSFCodes
            Terms
            TreeView
            UninstallDependencies
            UninstallOrder
            UpdateDependencies
        End Enum
        ''' <summary>
        ''' Each enum overload only converts the name and delegates to the String overload.
        ''' </summary>
        Public Function AddDataRow(ByVal dataTableName As DataTableNames, ByVal addRow As DataRow) As Boolean
            Return AddDataRow(dataTableName.ToString, addRow)
        End Function
        ''' <summary>
        ''' Returns False when no table has that name, or when Rows.Add throws, for instance because
        ''' the row already belongs to a table; the row normally comes from GetNewDataRow for the
        ''' same table.
        ''' </summary>
        Public Function AddDataRow(ByVal dataTableName As String, ByVal addRow As DataRow) As Boolean
            Try
                Dim tableToUse As DataTable = GetDataTable(dataTableName)
                If tableToUse Is Nothing Then
                    Return False
                End If
                tableToUse.Rows.Add(addRow)
                Return True
            Catch ex As Exception
                CommonFunction.PrintLogError(ex, "")
                Return False
            End Try
        End Function
        Public Function HasTableEntries(ByVal dataTableName As DataTableNames, ByVal columnName As String, ByVal value As String) As Boolean
            Return HasTableEntries(dataTableName.ToString, columnName, value)
        End Function
        Public Function HasTableEntries(ByVal dataTableName As String, ByVal columnName As String,
                                       ByVal compareValue As String) As Boolean


            Try
                ' The filter is column=value with no quoting, so compareValue must already be a
                ' filter literal: SSFCodeId=5 works, while a text value needs its own single
                ' quotes. An unknown table name makes Tables return Nothing, and the resulting
                ' exception is logged and reported as False.
                Dim rows() As DataRow = _productXML.Tables(dataTableName).Select(columnName + "=" + compareValue)
                If rows.Length > 0 Then
                    Return True
                End If
                Return False
            Catch ex As Exception
                CommonFunction.PrintLogError(ex, "")
                Return False
            End Try

        End Function
        ''' <summary>
        ''' Compares cell text with the value case-insensitively and returns the first match in row
        ''' order, or Nothing; a null table ends in the Catch.
        ''' </summary>
        Public Function FindRow(ByVal dataTable As DataTable, ByVal columnName As String, ByVal compareValue As String, Optional ByVal columnName2 As String = "", Optional ByVal compareValue2 As String = "") As DataRow
            Try
                Dim isDoubleColumn As Boolean
                ' The second condition applies only when both its column name and its value are
                ' non-empty; otherwise only the first column is compared.
                If Not String.IsNullOrEmpty(columnName2) AndAlso Not String.IsNullOrEmpty(compareValue2) Then
                    isDoubleColumn = True
                End If
                For Each row As DataRow In dataTable.Rows
                    ' Reading a deleted row's values would throw, so such rows are skipped.
                    If row.RowState = DataRowState.Deleted Then Continue For
                    If isDoubleColumn Then
                        If row(columnName).ToString.ToLowerInvariant = compareValue.ToLowerInvariant AndAlso
                            row(columnName2).ToString.ToLowerInvariant = compareValue2.ToLowerInvariant Then
                            Return row
                        End If
                    Else
                        ' A DBNull cell gives an empty string here, so an empty compareValue
                        ' matches empty cells.
                        If row(columnName).ToString.ToLowerInvariant = compareValue.ToLowerInvariant Then
                            Return row
                        End If
                    End If
                Next
                Return Nothing
            Catch ex As Exception
                CommonFunction.PrintLogError(ex, "")
                Return Nothing
            End Try
        End Function
        Public Function FindRow(ByVal dataTableName As DataTableNames, ByVal columnName As String, ByVal compareValue As String, Optional ByVal columnName2 As String = "", Optional ByVal compareValue2 As String = "") As DataRow
            Return FindRow(dataTableName.ToString, columnName, compareValue, columnName2, compareValue2)
        End Function
        Public Function FindRow(ByVal dataTableName As String, ByVal columnName As String, ByVal compareValue As String, Optional ByVal columnName2 As String = "", Optional ByVal compareValue2 As String = "") As DataRow
            Try
                Dim tableToUse As DataTable = GetDataTable(dataTableName)
                If tableToUse IsNot Nothing Then
                    Return FindRow(tableToUse, columnName, compareValue, columnName2, compareValue2)
                End If
                Return Nothing
            Catch ex As Exception
                CommonFunction.PrintLogError(ex, "")
                Return Nothing
            End Try
        End Function
        Public Function GetDataRows(ByVal dataTableName As DataTableNames, selectFilter As String) As DataRow()
            Return GetDataRows(dataTableName.ToString, selectFilter)
        End Function
        ''' <summary>
        ''' Passes the filter unchanged to Select; callers must tell Nothing (an error such as an
        ''' unknown table or a bad filter) apart from an empty array (no match).
        ''' </summary>
        Public Function GetDataRows(ByVal dataTableName As String, selectFilter As String) As DataRow()
            Try
                Return _productXML.Tables(dataTableName).Select(selectFilter)
            Catch ex As Exception
                CommonFunction.PrintLogError(ex, "")
                Return Nothing
            End Try
        End Function
        Public Function GetSSFCodeDataRows(ByVal dataTableName As DataTableNames, ByVal ssfCode As String, ByVal is64Bit As Boolean) As DataRow()
            Try
                ' Is64Bit is compared as the text of the Boolean, e.g. True; the case-insensitive
                ' comparison in FindRow also matches a stored true. With SSFCode ABC having Id 12,
                ' the final filter is SSFCodeId=12 on the given table.
                Dim ssfCodeRow As DataRow = FindRow(DataTableNames.SSFCodes, "SSFCode", ssfCode, "Is64Bit", is64Bit.ToString)
                If ssfCodeRow IsNot Nothing Then
                    Return _productXML.Tables(dataTableName.ToString).Select("SSFCodeId=" + ssfCodeRow("Id").ToString)
                End If
                Return Nothing
            Catch ex As Exception
                CommonFunction.PrintLogError(ex, "")
                Return Nothing
            End Try
        End Function
        ''' <summary>
        ''' Unlike most methods here, this one and GetOSDataRow return Nothing on error without
        ''' logging; OSId goes into the filter unquoted.
        ''' </summary>
        Public Function GetOSItemDataRows(ByVal OSId As String) As DataRow()
            Try
                Return _productXML.Tables(DataTableNames.OsItem.ToString).Select("OSId=" + OSId)
            Catch ex As Exception
                Return Nothing
            End Try
        End Function
        Public Function GetOSDataRow(ByVal ssfCodeId As String) As DataRow
            Try
                ' FindRow already catches its own errors, so a missing table or row simply gives
                ' Nothing.
                Return FindRow(DataTableNames.OS, "SSFCodeId", ssfCodeId)
            Catch ex As Exception
                Return Nothing
            End Try
        End Function

        Public Function GetPackageRows(ByVal dataTableName As DataTableNames, ByVal ssfCode As String) As DataRow()
            Try
                ' Only SSFCodes rows whose IsPackage is true, in any letter case, count as
                ' packages; an unknown or non-package code gives Nothing rather than an empty
                ' array.
                Dim packageRow As DataRow = FindRow(DataTableNames.SSFCodes, "SSFCode", ssfCode, "IsPackage", "true")
                If packageRow IsNot Nothing Then
                    Return _productXML.Tables(dataTableName.ToString).Select("SSFCodeId=" + packageRow("Id").ToString)
                End If
                Return Nothing
            Catch ex As Exception
                CommonFunction.PrintLogError(ex, "")
                Return Nothing
            End Try
        End Function
        Public Function GetPackageLanguageDependendRows(ByVal ssfCode As String, ByVal language As ParameterFiles.IniFiles.SetupsIni2.LanguageDependentSections) As DataRow()
            Try


                Dim packageRow As DataRow = FindRow(DataTableNames.SSFCodes, "SSFCode", ssfCode, "IsPackage", "true")
                If packageRow IsNot Nothing Then
                    ' The language is matched by the enum member's name in quotes, so the Language
                    ' column must hold that name; for Id 7 and a member named X the filter is
                    ' SSFCodeId = 7 AND Language = 'X'.
                    Return _productXML.Tables(DataTableNames.PackageLanguageDependent.ToString).Select("SSFCodeId = " +
                                                    packageRow("Id").ToString + " AND Language = '" +
                                                    language.ToString() + "'")
                End If
                Return Nothing
            Catch ex As Exception
                CommonFunction.PrintLogError(ex, "")
                Return Nothing
            End Try
        End Function
        Public Function GetDataTable(ByVal dataTableName As DataTableNames) As DataTable
            Return GetDataTable(dataTableName.ToString)
        End Function
        Public Function GetDataTable(ByVal dataTableName As String) As DataTable
            Try
                ' Checking Contains first turns an unknown name into Nothing, which AddDataRow,
                ' FindRow and GetNewDataRow rely on to fail quietly.
                If _productXML.Tables.Contains(dataTableName) Then
                    Return _productXML.Tables(dataTableName)
                Else
                    Return Nothing
                End If
            Catch ex As Exception
                CommonFunction.PrintLogError(ex, "")
                Return Nothing
            End Try


        End Function
        Public Function GetNewDataRow(ByVal dataTableName As DataTableNames) As DataRow
            Return GetNewDataRow(dataTableName.ToString)
        End Function
        Public Function GetNewDataRow(ByVal dataTableName As String) As DataRow
            Try
                Dim dataTable As DataTable = GetDataTable(dataTableName)
                If dataTable IsNot Nothing Then
                    ' NewRow gives a row with the table's schema that is not yet part of the
                    ' table; it stays out of the data until it is passed to AddDataRow.
                    Return dataTable.NewRow
                Else
                    Return Nothing
                End If
            Catch ex As Exception
                CommonFunction.PrintLogError(ex, "")
                Return Nothing
            End Try
        End Function
        Public Function ReadXML(ByVal fullPath As String) As Boolean
            Try
                ' Clearing first makes the read replace the current rows instead of adding to
                ' them; if ReadXml then fails, the set stays empty or partly filled, and False is
                ' returned.
                _productXML.Clear()
                _productXML.ReadXml(fullPath)
                Return True
            Catch ex As Exception
                CommonFunction.PrintLogError(ex, "")
                Return False
            End Try
        End Function
        Public Function WriteXML(ByVal fullPath As String) As Boolean
            Try
                ' Writes the current content of all tables to the path; returns False after
                ' logging on any error.
                _productXML.WriteXml(fullPath)
                Return True
            Catch ex As Exception
                CommonFunction.PrintLogError(ex, "")
                Return False
            End Try
        End Function


    End Class
End Namespace
