' Gives a form that, once handed a main template, marks every product in it as selected, rebuilds
' the install action list, writes a dump file, and offers a command that kills the application.
' The template must be set before the dump menu item is used.
Option Strict Off
Option Explicit On
Imports Siemens.Automation.Setup.RaSetup.Main
Imports Siemens.Automation.Setup.RaSetup.ParameterFiles
Imports Siemens.Automation.Setup.RaSetup.StaticClasses
Imports Siemens.Automation.Setup.RaSetup.DialogBL
Imports Siemens.Automation.Setup.RaSetup.Tools
Namespace Forms
Friend Class DialogConfigToolbar
    Inherits System.Windows.Forms.Form
#Region "Public WriteOnly Property "
    ''' <summary>
    ''' The dump handler and SelectAllProductsToInstall read this template without a Nothing check.
    ''' </summary>
    Public WriteOnly Property MainTemplate() As MainTemplate
        Set(ByVal Value As MainTemplate)
            _mainTemplate = Value
        End Set
    End Property

#End Region
#Region "eventSender"
    Public Sub mnuCreateDumpSelAll_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuCreateDumpSelAll.Click
        'This function will search the structure and allows to create the dump file 
        Dim objSearch As New BlSearch
        Dim objDumpFile As New DumpFile
        ' Set before Initialize so that call already sees it.
        objSearch.OnlyFillTheCollection = True
        objSearch.Initialize(Nothing, (_mainTemplate.MainTemplateData), False)
        ' Selection runs before CreateDumpFile so the dump is written after the action list is
        ' rebuilt.
        Me.SelectAllProductsToInstall()
        objDumpFile.CreateDumpFile(_mainTemplate.MainTemplateData)
    End Sub

    Private Sub cmdKillApplication_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdKillApplication.Click
        CommonFunction.KillApplication(0)
    End Sub
#End Region
#Region "Private Member"
    Private _mainTemplate As MainTemplate
    Private Sub SelectAllProductsToInstall()
        Dim objSsfProducts As SsfProducts
        Dim objSsfProduct As SsfProduct

        objSsfProducts = Me._mainTemplate.MainTemplateData.SsfMain.SsfProducts
        For Each objSsfProduct In objSsfProducts.ListProducts.Values
            objSsfProduct.Selected = True
        Next
        ' Replaces the action list rather than merging, using the result computed after every
        ' product was flagged Selected.
        Me._mainTemplate.MainTemplateData.SsfMain.ActionList = objSsfProducts.SelectItemsToInstall(True)
    End Sub
#End Region

End Class
End Namespace
