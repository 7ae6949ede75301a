Namespace UI.Forms
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Class DialogConfigToolbar
    Inherits System.Windows.Forms.Form

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal Disposing As Boolean)
        If Disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(Disposing)
    End Sub

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer
    Public ToolTip1 As System.Windows.Forms.ToolTip
    Public WithEvents mnuExit As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuFile As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuCreateDumpSelAll As ToolStripMenuItem
    Public WithEvents mnuTest As ToolStripMenuItem
    Public WithEvents mnuRSVersion As ToolStripMenuItem
    Public WithEvents mnuQuestion As ToolStripMenuItem
    Public WithEvents MainMenu1 As MenuStrip
    Public WithEvents cmdKillApplication As System.Windows.Forms.Button
    Public WithEvents cmdConfig As Button
    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
            Me.components = New System.ComponentModel.Container()
            Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
            Me.MainMenu1 = New System.Windows.Forms.MenuStrip()
            Me.mnuFile = New System.Windows.Forms.ToolStripMenuItem()
            Me.mnuExit = New System.Windows.Forms.ToolStripMenuItem()
            Me.mnuTest = New System.Windows.Forms.ToolStripMenuItem()
            Me.mnuCreateDumpSelAll = New System.Windows.Forms.ToolStripMenuItem()
            Me.mnuQuestion = New System.Windows.Forms.ToolStripMenuItem()
            Me.mnuRSVersion = New System.Windows.Forms.ToolStripMenuItem()
            Me.cmdKillApplication = New System.Windows.Forms.Button()
            Me.cmdConfig = New System.Windows.Forms.Button()
            Me.MainMenu1.SuspendLayout()
            Me.SuspendLayout()
            '
            'MainMenu1
            '
            Me.MainMenu1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuFile, Me.mnuTest, Me.mnuQuestion})
            Me.MainMenu1.Location = New System.Drawing.Point(0, 0)
            Me.MainMenu1.Name = "MainMenu1"
            Me.MainMenu1.Size = New System.Drawing.Size(191, 24)
            Me.MainMenu1.TabIndex = 2
            '
            'mnuFile
            '
            Me.mnuFile.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuExit})
            Me.mnuFile.Name = "mnuFile"
            Me.mnuFile.Size = New System.Drawing.Size(37, 20)
            Me.mnuFile.Text = "File"
            '
            'mnuExit
            '
            Me.mnuExit.Name = "mnuExit"
            Me.mnuExit.Size = New System.Drawing.Size(92, 22)
            Me.mnuExit.Text = "Exit"
            '
            'mnuTest
            '
            Me.mnuTest.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuCreateDumpSelAll})
            Me.mnuTest.Name = "mnuTest"
            Me.mnuTest.Size = New System.Drawing.Size(40, 20)
            Me.mnuTest.Text = "Test"
            '
            'mnuCreateDumpSelAll
            '
            Me.mnuCreateDumpSelAll.Name = "mnuCreateDumpSelAll"
            Me.mnuCreateDumpSelAll.Size = New System.Drawing.Size(284, 22)
            Me.mnuCreateDumpSelAll.Text = "Create DumpFile and Select all Products"
            '
            'mnuQuestion
            '
            Me.mnuQuestion.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuRSVersion})
            Me.mnuQuestion.Name = "mnuQuestion"
            Me.mnuQuestion.Size = New System.Drawing.Size(24, 20)
            Me.mnuQuestion.Text = "?"
            '
            'mnuRSVersion
            '
            Me.mnuRSVersion.Name = "mnuRSVersion"
            Me.mnuRSVersion.Size = New System.Drawing.Size(188, 22)
            Me.mnuRSVersion.Text = "Rahmensetup Version"
            '
            'cmdKillApplication
            '
            Me.cmdKillApplication.BackColor = System.Drawing.SystemColors.Control
            Me.cmdKillApplication.Cursor = System.Windows.Forms.Cursors.Default
            Me.cmdKillApplication.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
            Me.cmdKillApplication.ForeColor = System.Drawing.SystemColors.ControlText
            Me.cmdKillApplication.Location = New System.Drawing.Point(8, 80)
            Me.cmdKillApplication.Name = "cmdKillApplication"
            Me.cmdKillApplication.RightToLeft = System.Windows.Forms.RightToLeft.No
            Me.cmdKillApplication.Size = New System.Drawing.Size(171, 33)
            Me.cmdKillApplication.TabIndex = 1
            Me.cmdKillApplication.Text = "Exit"
            Me.cmdKillApplication.UseVisualStyleBackColor = False
            '
            'cmdConfig
            '
            Me.cmdConfig.BackColor = System.Drawing.SystemColors.Control
            Me.cmdConfig.Cursor = System.Windows.Forms.Cursors.Default
            Me.cmdConfig.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
            Me.cmdConfig.ForeColor = System.Drawing.SystemColors.ControlText
            Me.cmdConfig.Location = New System.Drawing.Point(8, 32)
            Me.cmdConfig.Name = "cmdConfig"
            Me.cmdConfig.RightToLeft = System.Windows.Forms.RightToLeft.No
            Me.cmdConfig.Size = New System.Drawing.Size(171, 33)
            Me.cmdConfig.TabIndex = 0
            Me.cmdConfig.Text = "Bundle.xml Editor"
            Me.cmdConfig.UseVisualStyleBackColor = False
            '
            'DialogConfigToolbar
            '
            Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
            Me.BackColor = System.Drawing.SystemColors.Control
            Me.ClientSize = New System.Drawing.Size(191, 123)
            Me.Controls.Add(Me.cmdKillApplication)
            Me.Controls.Add(Me.cmdConfig)
            Me.Controls.Add(Me.MainMenu1)
            Me.Cursor = System.Windows.Forms.Cursors.Default
            Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
            Me.KeyPreview = True
            Me.Location = New System.Drawing.Point(255, 201)
            Me.MaximizeBox = False
            Me.MinimizeBox = False
            Me.Name = "DialogConfigToolbar"
            Me.RightToLeft = System.Windows.Forms.RightToLeft.No
            Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
            Me.Text = "RS"
            Me.MainMenu1.ResumeLayout(False)
            Me.MainMenu1.PerformLayout()
            Me.ResumeLayout(False)
            Me.PerformLayout()

        End Sub
End Class
End Namespace
