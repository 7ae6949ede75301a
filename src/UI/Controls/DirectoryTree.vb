Imports System.IO

Namespace UI.Controls
''' <summary>
''' Folder picker that loads subfolders lazily, one level per expand, and reports the picked path
''' through DirectorySelected.
''' </summary>
Public Class DirectoryTree : Inherits TreeView

#Region "Events"

  Public Event DirectorySelected(ByVal sender As Object, ByVal e As DirectorySelectedEventArgs)

#End Region

#Region "Members"

  Private _drive As String = String.Empty

#End Region

#Region "Propertys"

  ''' <summary>
  ''' Gets or sets the drive.
  ''' </summary>
  ''' <value>The drive.</value>
  Public Property Drive() As String
    Get
      Return _drive
    End Get
    Set(ByVal value As String)
      _drive = value

      ' A null or empty drive is stored but the old tree stays on screen until RefreshDisplay is
      ' called again.
      If Not String.IsNullOrEmpty(_drive) Then
        RefreshDisplay()
      End If
    End Set
  End Property

#End Region

#Region "Public Methods"

  ''' <summary>
  ''' Refreshes the display.
  ''' </summary>
  Public Sub RefreshDisplay()
    Try
      Me.Nodes.Clear()

      Dim rootNode As New TreeNode(_drive)
      Me.Nodes.Add(rootNode)

      Fill(rootNode)
      ' The root's children are already filled here, so expanding it never meets the "*"
      ' placeholder.
      Me.Nodes(0).Expand()
    Catch exp As Exception
      StaticClasses.CommonFunction.PrintLogError(exp, "")
    End Try

  End Sub

#End Region

#Region "Protected Methods"

  ''' <summary>
  ''' Called [before expand].
  ''' </summary>
  ''' <param name="e">The <see cref="System.Windows.Forms.TreeViewCancelEventArgs" /> instance containing the event data.</param>
  Protected Overrides Sub OnBeforeExpand(ByVal e As TreeViewCancelEventArgs)
    MyBase.OnBeforeExpand(e)

    Try
      ' "*" is the placeholder child from Fill that makes the expand glyph show. It is replaced
      ' with the real subfolders on the first expand only. A node with no children throws here;
      ' that is caught and logged.
      If e.Node.Nodes(0).Text = "*" Then
        e.Node.Nodes.Clear()
        Fill(e.Node)
      End If
    Catch exp As Exception
      StaticClasses.CommonFunction.PrintLogError(exp, "")
    End Try

  End Sub

  ''' <summary>
  ''' Raises the <see cref="E:System.Windows.Forms.TreeView.AfterSelect"></see> event.
  ''' </summary>
  ''' <param name="e">A <see cref="T:System.Windows.Forms.TreeViewEventArgs"></see> that contains the event data.</param>
  Protected Overrides Sub OnAfterSelect(ByVal e As TreeViewEventArgs)
    MyBase.OnAfterSelect(e)

    ' Off Windows (Mono) the root "/" is no drive: "/\tmp\x" is handed on as "/tmp\x", which keeps
    ' its root when TrimFolderNames drops empty segments and which MONO_IOMAP maps ("/\tmp" it takes
    ' for a UNC path).
    Dim folder As String = e.Node.FullPath.Replace("/" & PathSeparator, "/")
    RaiseEvent DirectorySelected(Me, New DirectorySelectedEventArgs(folder))
  End Sub

#End Region

#Region "Private Methods"

  ''' <summary>
  ''' Fills the specified dir node.
  ''' </summary>
  ''' <param name="dirNode">The dir node.</param>
  Private Sub Fill(ByVal dirNode As TreeNode)
    Try
      Dim dir As New DirectoryInfo(dirNode.FullPath.Replace("/" & PathSeparator, "/"))
      Dim subNode As TreeNode

      For Each rootDir As DirectoryInfo In dir.GetDirectories()

        ' Folders with the System attribute are never listed.
        If (rootDir.Attributes And FileAttributes.System) <> 0 Then
          Continue For
        End If

        subNode = New TreeNode(rootDir.Name)

        dirNode.Nodes.Add(subNode)
        ' This placeholder lets the node be expanded before its own subfolders are read.
        subNode.Nodes.Add("*")
      Next
    Catch exp As Exception
      ' An unreadable folder leaves the node with only the children added so far, or none if its
      ' placeholder was already cleared.
      StaticClasses.CommonFunction.PrintLogError(exp, "")
    End Try

  End Sub

#End Region
End Class

''' <summary>
''' Class for DirectorySelectedEvent
''' </summary>
Public Class DirectorySelectedEventArgs : Inherits EventArgs
  Public DirectoryName As String = String.Empty
  ''' <summary>
  ''' Initializes a new instance of the <see cref="DirectorySelectedEventArgs" /> class.
  ''' </summary>
  ''' <param name="dirName">Name of the directory.</param>
  Public Sub New(ByVal dirName As String)
    ' The root text is the drive itself, so FullPath doubles the separator: "C:\" plus "Windows"
    ' gives "C:\\Windows", which becomes "C:\Windows". A leading network share prefix stays.
    Dim prefix As String = If(dirName.StartsWith("\\"), "\\", String.Empty)
    DirectoryName = prefix & dirName.Substring(prefix.Length).Replace("\\", "\")
  End Sub

End Class
End Namespace
