<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormMain
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.Button_SelectFile = New System.Windows.Forms.Button()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.TextBox2 = New System.Windows.Forms.TextBox()
        Me.Button_Open = New System.Windows.Forms.Button()
        Me.Button_Close = New System.Windows.Forms.Button()
        Me.ListView1 = New System.Windows.Forms.ListView()
        Me.ColumnHeader_Path = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader_FilePointer = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader_ReservedSize = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader_IsUnknown2 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader_FileSize = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader_FilePosition = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.Button_Extract = New System.Windows.Forms.Button()
        Me.Button_ExtractAll = New System.Windows.Forms.Button()
        Me.Button_QuickView = New System.Windows.Forms.Button()
        Me.Button_Replace = New System.Windows.Forms.Button()
        Me.Button_ToggleDelete = New System.Windows.Forms.Button()
        Me.Button_CreateEmpty = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'Button_SelectFile
        '
        Me.Button_SelectFile.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Button_SelectFile.Location = New System.Drawing.Point(614, 16)
        Me.Button_SelectFile.Name = "Button_SelectFile"
        Me.Button_SelectFile.Size = New System.Drawing.Size(42, 19)
        Me.Button_SelectFile.TabIndex = 5
        Me.Button_SelectFile.Text = "..."
        Me.Button_SelectFile.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.Button_SelectFile.UseCompatibleTextRendering = True
        Me.Button_SelectFile.UseVisualStyleBackColor = True
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(12, 18)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(80, 13)
        Me.Label2.TabIndex = 4
        Me.Label2.Text = "UODEMO.DAT"
        '
        'TextBox2
        '
        Me.TextBox2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TextBox2.Location = New System.Drawing.Point(97, 15)
        Me.TextBox2.Name = "TextBox2"
        Me.TextBox2.Size = New System.Drawing.Size(511, 20)
        Me.TextBox2.TabIndex = 3
        Me.TextBox2.Text = "z:\uodemo.dat"
        '
        'Button_Open
        '
        Me.Button_Open.Location = New System.Drawing.Point(12, 47)
        Me.Button_Open.Name = "Button_Open"
        Me.Button_Open.Size = New System.Drawing.Size(112, 23)
        Me.Button_Open.TabIndex = 8
        Me.Button_Open.Text = "Open"
        Me.Button_Open.UseVisualStyleBackColor = True
        '
        'Button_Close
        '
        Me.Button_Close.Enabled = False
        Me.Button_Close.Location = New System.Drawing.Point(130, 47)
        Me.Button_Close.Name = "Button_Close"
        Me.Button_Close.Size = New System.Drawing.Size(112, 23)
        Me.Button_Close.TabIndex = 9
        Me.Button_Close.Text = "Close"
        Me.Button_Close.UseVisualStyleBackColor = True
        '
        'ListView1
        '
        Me.ListView1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ListView1.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader_Path, Me.ColumnHeader_FilePointer, Me.ColumnHeader_ReservedSize, Me.ColumnHeader_IsUnknown2, Me.ColumnHeader_FileSize, Me.ColumnHeader_FilePosition})
        Me.ListView1.FullRowSelect = True
        Me.ListView1.HideSelection = False
        Me.ListView1.Location = New System.Drawing.Point(12, 79)
        Me.ListView1.Name = "ListView1"
        Me.ListView1.Size = New System.Drawing.Size(644, 299)
        Me.ListView1.TabIndex = 10
        Me.ListView1.UseCompatibleStateImageBehavior = False
        Me.ListView1.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader_Path
        '
        Me.ColumnHeader_Path.Text = "Path"
        Me.ColumnHeader_Path.Width = 212
        '
        'ColumnHeader_FilePointer
        '
        Me.ColumnHeader_FilePointer.Text = "Pointer"
        Me.ColumnHeader_FilePointer.Width = 76
        '
        'ColumnHeader_ReservedSize
        '
        Me.ColumnHeader_ReservedSize.Text = "Reserved Size"
        Me.ColumnHeader_ReservedSize.Width = 92
        '
        'ColumnHeader_IsUnknown2
        '
        Me.ColumnHeader_IsUnknown2.Text = "Read-Only?"
        Me.ColumnHeader_IsUnknown2.Width = 88
        '
        'ColumnHeader_FileSize
        '
        Me.ColumnHeader_FileSize.Text = "Size"
        Me.ColumnHeader_FileSize.Width = 66
        '
        'ColumnHeader_FilePosition
        '
        Me.ColumnHeader_FilePosition.Text = "Last Position"
        Me.ColumnHeader_FilePosition.Width = 85
        '
        'Button_Extract
        '
        Me.Button_Extract.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Button_Extract.Enabled = False
        Me.Button_Extract.Location = New System.Drawing.Point(130, 387)
        Me.Button_Extract.Name = "Button_Extract"
        Me.Button_Extract.Size = New System.Drawing.Size(112, 23)
        Me.Button_Extract.TabIndex = 11
        Me.Button_Extract.Text = "Extract File"
        Me.Button_Extract.UseVisualStyleBackColor = True
        '
        'Button_ExtractAll
        '
        Me.Button_ExtractAll.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Button_ExtractAll.Enabled = False
        Me.Button_ExtractAll.Location = New System.Drawing.Point(544, 387)
        Me.Button_ExtractAll.Name = "Button_ExtractAll"
        Me.Button_ExtractAll.Size = New System.Drawing.Size(112, 23)
        Me.Button_ExtractAll.TabIndex = 12
        Me.Button_ExtractAll.Text = "Extract All"
        Me.Button_ExtractAll.UseVisualStyleBackColor = True
        '
        'Button_QuickView
        '
        Me.Button_QuickView.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Button_QuickView.Enabled = False
        Me.Button_QuickView.Location = New System.Drawing.Point(12, 387)
        Me.Button_QuickView.Name = "Button_QuickView"
        Me.Button_QuickView.Size = New System.Drawing.Size(112, 23)
        Me.Button_QuickView.TabIndex = 13
        Me.Button_QuickView.Text = "Quick View"
        Me.Button_QuickView.UseVisualStyleBackColor = True
        '
        'Button_Replace
        '
        Me.Button_Replace.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Button_Replace.Enabled = False
        Me.Button_Replace.Location = New System.Drawing.Point(248, 387)
        Me.Button_Replace.Name = "Button_Replace"
        Me.Button_Replace.Size = New System.Drawing.Size(112, 23)
        Me.Button_Replace.TabIndex = 14
        Me.Button_Replace.Text = "Replace File"
        Me.Button_Replace.UseVisualStyleBackColor = True
        '
        'Button_ToggleDelete
        '
        Me.Button_ToggleDelete.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Button_ToggleDelete.Enabled = False
        Me.Button_ToggleDelete.Location = New System.Drawing.Point(366, 387)
        Me.Button_ToggleDelete.Name = "Button_ToggleDelete"
        Me.Button_ToggleDelete.Size = New System.Drawing.Size(112, 23)
        Me.Button_ToggleDelete.TabIndex = 15
        Me.Button_ToggleDelete.Text = "(Un)Delete File"
        Me.Button_ToggleDelete.UseVisualStyleBackColor = True
        '
        'Button_CreateEmpty
        '
        Me.Button_CreateEmpty.Location = New System.Drawing.Point(248, 47)
        Me.Button_CreateEmpty.Name = "Button_CreateEmpty"
        Me.Button_CreateEmpty.Size = New System.Drawing.Size(112, 23)
        Me.Button_CreateEmpty.TabIndex = 16
        Me.Button_CreateEmpty.Text = "Create Empty"
        Me.Button_CreateEmpty.UseVisualStyleBackColor = True
        Me.Button_CreateEmpty.Visible = False
        '
        'FormMain
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(669, 422)
        Me.Controls.Add(Me.Button_CreateEmpty)
        Me.Controls.Add(Me.Button_ToggleDelete)
        Me.Controls.Add(Me.Button_Replace)
        Me.Controls.Add(Me.Button_QuickView)
        Me.Controls.Add(Me.Button_ExtractAll)
        Me.Controls.Add(Me.Button_Extract)
        Me.Controls.Add(Me.ListView1)
        Me.Controls.Add(Me.Button_Close)
        Me.Controls.Add(Me.Button_Open)
        Me.Controls.Add(Me.Button_SelectFile)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.TextBox2)
        Me.Name = "FormMain"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "UO Demo Archiver"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Button_SelectFile As System.Windows.Forms.Button
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents TextBox2 As System.Windows.Forms.TextBox
    Friend WithEvents Button_Open As System.Windows.Forms.Button
    Friend WithEvents Button_Close As System.Windows.Forms.Button
    Friend WithEvents ListView1 As System.Windows.Forms.ListView
    Friend WithEvents ColumnHeader_Path As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader_FilePointer As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader_FileSize As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader_FilePosition As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader_ReservedSize As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader_IsUnknown2 As System.Windows.Forms.ColumnHeader
    Friend WithEvents Button_Extract As System.Windows.Forms.Button
    Friend WithEvents Button_ExtractAll As System.Windows.Forms.Button
    Friend WithEvents Button_QuickView As System.Windows.Forms.Button
    Friend WithEvents Button_Replace As System.Windows.Forms.Button
    Friend WithEvents Button_ToggleDelete As System.Windows.Forms.Button
    Friend WithEvents Button_CreateEmpty As System.Windows.Forms.Button

End Class
