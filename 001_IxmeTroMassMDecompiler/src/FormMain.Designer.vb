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
        Me.Label1 = New System.Windows.Forms.Label()
        Me.TextBox_SourceFolder = New System.Windows.Forms.TextBox()
        Me.ComboBox_Language = New System.Windows.Forms.ComboBox()
        Me.Button_DecompileAll = New System.Windows.Forms.Button()
        Me.ListView1 = New System.Windows.Forms.ListView()
        Me.ColumnHeader_Path = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.Button_Dump = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(12, 18)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(76, 13)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Source folder"
        '
        'TextBox_SourceFolder
        '
        Me.TextBox_SourceFolder.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TextBox_SourceFolder.Location = New System.Drawing.Point(97, 15)
        Me.TextBox_SourceFolder.Name = "TextBox_SourceFolder"
        Me.TextBox_SourceFolder.Size = New System.Drawing.Size(559, 20)
        Me.TextBox_SourceFolder.TabIndex = 1
        '
        'ComboBox_Language
        '
        Me.ComboBox_Language.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox_Language.Location = New System.Drawing.Point(12, 48)
        Me.ComboBox_Language.Name = "ComboBox_Language"
        Me.ComboBox_Language.Size = New System.Drawing.Size(230, 21)
        Me.ComboBox_Language.TabIndex = 2
        '
        'Button_DecompileAll
        '
        Me.Button_DecompileAll.Location = New System.Drawing.Point(248, 47)
        Me.Button_DecompileAll.Name = "Button_DecompileAll"
        Me.Button_DecompileAll.Size = New System.Drawing.Size(112, 23)
        Me.Button_DecompileAll.TabIndex = 3
        Me.Button_DecompileAll.Text = "Decompile All"
        Me.Button_DecompileAll.UseVisualStyleBackColor = True
        '
        'ListView1
        '
        Me.ListView1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ListView1.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader_Path})
        Me.ListView1.FullRowSelect = True
        Me.ListView1.HideSelection = False
        Me.ListView1.Location = New System.Drawing.Point(12, 79)
        Me.ListView1.Name = "ListView1"
        Me.ListView1.Size = New System.Drawing.Size(644, 299)
        Me.ListView1.TabIndex = 4
        Me.ListView1.UseCompatibleStateImageBehavior = False
        Me.ListView1.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader_Path
        '
        Me.ColumnHeader_Path.Text = "Script"
        Me.ColumnHeader_Path.Width = 620
        '
        'Button_Dump
        '
        Me.Button_Dump.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Button_Dump.Location = New System.Drawing.Point(544, 387)
        Me.Button_Dump.Name = "Button_Dump"
        Me.Button_Dump.Size = New System.Drawing.Size(112, 23)
        Me.Button_Dump.TabIndex = 5
        Me.Button_Dump.Text = "Dump"
        Me.Button_Dump.UseVisualStyleBackColor = True
        '
        'FormMain
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(669, 422)
        Me.Controls.Add(Me.Button_Dump)
        Me.Controls.Add(Me.ListView1)
        Me.Controls.Add(Me.Button_DecompileAll)
        Me.Controls.Add(Me.ComboBox_Language)
        Me.Controls.Add(Me.TextBox_SourceFolder)
        Me.Controls.Add(Me.Label1)
        Me.Name = "FormMain"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Mass M Decompiler"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents TextBox_SourceFolder As System.Windows.Forms.TextBox
    Friend WithEvents ComboBox_Language As System.Windows.Forms.ComboBox
    Friend WithEvents Button_DecompileAll As System.Windows.Forms.Button
    Friend WithEvents ListView1 As System.Windows.Forms.ListView
    Friend WithEvents ColumnHeader_Path As System.Windows.Forms.ColumnHeader
    Friend WithEvents Button_Dump As System.Windows.Forms.Button

End Class
