Option Strict Off
Option Explicit On
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Friend Class frmMain
#Region "Windows Form Designer generated code "
	Public Sub New()
		MyBase.New()
		InitializeComponent()
	End Sub
	Private components As System.ComponentModel.IContainer
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.txtPath = New System.Windows.Forms.TextBox()
        Me.pnlFolders = New System.Windows.Forms.Panel()
        Me.lvwFiles = New System.Windows.Forms.ListView()
        Me.colName = New System.Windows.Forms.ColumnHeader()
        Me.colSize = New System.Windows.Forms.ColumnHeader()
        Me.colDate = New System.Windows.Forms.ColumnHeader()
        Me.cmdProperCase = New System.Windows.Forms.Button()
        Me.cmdDateNames = New System.Windows.Forms.Button()
        Me.cmdDateFolders = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'txtPath
        '
        Me.txtPath.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtPath.Location = New System.Drawing.Point(8, 8)
        Me.txtPath.Name = "txtPath"
        Me.txtPath.Size = New System.Drawing.Size(624, 20)
        Me.txtPath.TabIndex = 0
        '
        'pnlFolders
        '
        Me.pnlFolders.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.pnlFolders.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.pnlFolders.Location = New System.Drawing.Point(8, 36)
        Me.pnlFolders.Name = "pnlFolders"
        Me.pnlFolders.Size = New System.Drawing.Size(220, 322)
        Me.pnlFolders.TabIndex = 1
        '
        'lvwFiles
        '
        Me.lvwFiles.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lvwFiles.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.colName, Me.colSize, Me.colDate})
        Me.lvwFiles.FullRowSelect = True
        Me.lvwFiles.HideSelection = False
        Me.lvwFiles.Location = New System.Drawing.Point(236, 36)
        Me.lvwFiles.Name = "lvwFiles"
        Me.lvwFiles.Size = New System.Drawing.Size(396, 322)
        Me.lvwFiles.TabIndex = 2
        Me.lvwFiles.View = System.Windows.Forms.View.Details
        '
        'colName
        '
        Me.colName.Text = "Name"
        Me.colName.Width = 200
        '
        'colSize
        '
        Me.colSize.Text = "Size (KB)"
        Me.colSize.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.colSize.Width = 70
        '
        'colDate
        '
        Me.colDate.Text = "Date"
        Me.colDate.Width = 140
        '
        'cmdProperCase
        '
        Me.cmdProperCase.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.cmdProperCase.Location = New System.Drawing.Point(236, 366)
        Me.cmdProperCase.Name = "cmdProperCase"
        Me.cmdProperCase.Size = New System.Drawing.Size(100, 26)
        Me.cmdProperCase.TabIndex = 3
        Me.cmdProperCase.Text = "Proper Case"
        '
        'cmdDateNames
        '
        Me.cmdDateNames.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.cmdDateNames.Location = New System.Drawing.Point(342, 366)
        Me.cmdDateNames.Name = "cmdDateNames"
        Me.cmdDateNames.Size = New System.Drawing.Size(100, 26)
        Me.cmdDateNames.TabIndex = 4
        Me.cmdDateNames.Text = "Date Names"
        '
        'cmdDateFolders
        '
        Me.cmdDateFolders.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.cmdDateFolders.Location = New System.Drawing.Point(448, 366)
        Me.cmdDateFolders.Name = "cmdDateFolders"
        Me.cmdDateFolders.Size = New System.Drawing.Size(100, 26)
        Me.cmdDateFolders.TabIndex = 5
        Me.cmdDateFolders.Text = "Date Folders"
        '
        'frmMain
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(640, 400)
        Me.Controls.Add(Me.txtPath)
        Me.Controls.Add(Me.pnlFolders)
        Me.Controls.Add(Me.lvwFiles)
        Me.Controls.Add(Me.cmdProperCase)
        Me.Controls.Add(Me.cmdDateNames)
        Me.Controls.Add(Me.cmdDateFolders)
        Me.Name = "frmMain"
        Me.Text = "QuickFileRenamer"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
	<System.Diagnostics.DebuggerNonUserCode()> Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
		If Disposing Then
			If Not components Is Nothing Then
				components.Dispose()
			End If
		End If
		MyBase.Dispose(Disposing)
	End Sub
	Friend WithEvents txtPath As System.Windows.Forms.TextBox
	Friend WithEvents pnlFolders As System.Windows.Forms.Panel
	Friend WithEvents lvwFiles As System.Windows.Forms.ListView
	Friend WithEvents colName As System.Windows.Forms.ColumnHeader
	Friend WithEvents colSize As System.Windows.Forms.ColumnHeader
	Friend WithEvents colDate As System.Windows.Forms.ColumnHeader
	Friend WithEvents cmdProperCase As System.Windows.Forms.Button
	Friend WithEvents cmdDateNames As System.Windows.Forms.Button
	Friend WithEvents cmdDateFolders As System.Windows.Forms.Button
#End Region
End Class
