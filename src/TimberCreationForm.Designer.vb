Imports App.Strings

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class TimberCreationForm
    Inherits System.Windows.Forms.Form

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.SelectionGroup = New System.Windows.Forms.GroupBox()
        Me.InheritLayerCheckBox = New System.Windows.Forms.CheckBox()
        Me.LayerComboBox = New System.Windows.Forms.ComboBox()
        Me.LayerLabel = New System.Windows.Forms.Label()
        Me.StyleComboBox = New System.Windows.Forms.ComboBox()
        Me.StyleLabel = New System.Windows.Forms.Label()
        Me.ObjectsGroup = New System.Windows.Forms.GroupBox()
        Me.ObjectsSelectedLabel = New System.Windows.Forms.Label()
        Me.AddButton = New System.Windows.Forms.Button()
        Me.OptionsGroup = New System.Windows.Forms.GroupBox()
        Me.PromptAxisCheckBox = New System.Windows.Forms.CheckBox()
        Me.ExtrusionDepthGroup = New System.Windows.Forms.GroupBox()
        Me.UnitLabel = New System.Windows.Forms.Label()
        Me.ExtrusionDepthTextBox = New System.Windows.Forms.TextBox()
        Me.AddPropSetCheckBox = New System.Windows.Forms.CheckBox()
        Me.Erase2DCheckBox = New System.Windows.Forms.CheckBox()
        Me.CreateButton = New System.Windows.Forms.Button()
        Me.OkButton = New System.Windows.Forms.Button()
        Me.CloseButton = New System.Windows.Forms.Button()
        Me.RegisterButton = New System.Windows.Forms.Button()
        Me.SelectionGroup.SuspendLayout()
        Me.ObjectsGroup.SuspendLayout()
        Me.OptionsGroup.SuspendLayout()
        Me.ExtrusionDepthGroup.SuspendLayout()
        Me.SuspendLayout()
        '
        'SelectionGroup
        '
        Me.SelectionGroup.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.SelectionGroup.Controls.Add(Me.InheritLayerCheckBox)
        Me.SelectionGroup.Controls.Add(Me.LayerComboBox)
        Me.SelectionGroup.Controls.Add(Me.LayerLabel)
        Me.SelectionGroup.Controls.Add(Me.StyleComboBox)
        Me.SelectionGroup.Controls.Add(Me.StyleLabel)
        Me.SelectionGroup.Location = New System.Drawing.Point(12, 12)
        Me.SelectionGroup.Name = StringTable.GetEntry26()
        Me.SelectionGroup.Size = New System.Drawing.Size(197, 135)
        Me.SelectionGroup.TabIndex = 0
        Me.SelectionGroup.TabStop = False
        Me.SelectionGroup.Text = StringTable.GetEntry27()
        '
        'InheritLayerCheckBox
        '
        Me.InheritLayerCheckBox.AutoSize = True
        Me.InheritLayerCheckBox.Location = New System.Drawing.Point(10, 106)
        Me.InheritLayerCheckBox.Name = StringTable.GetEntry28()
        Me.InheritLayerCheckBox.Size = New System.Drawing.Size(166, 17)
        Me.InheritLayerCheckBox.TabIndex = 2
        Me.InheritLayerCheckBox.Text = StringTable.GetEntry29()
        Me.InheritLayerCheckBox.UseVisualStyleBackColor = True
        '
        'LayerComboBox
        '
        Me.LayerComboBox.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LayerComboBox.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.LayerComboBox.FormattingEnabled = True
        Me.LayerComboBox.Location = New System.Drawing.Point(10, 78)
        Me.LayerComboBox.MaxDropDownItems = 16
        Me.LayerComboBox.Name = StringTable.GetEntry30()
        Me.LayerComboBox.Size = New System.Drawing.Size(181, 21)
        Me.LayerComboBox.Sorted = True
        Me.LayerComboBox.TabIndex = 3
        '
        'LayerLabel
        '
        Me.LayerLabel.AutoSize = True
        Me.LayerLabel.Location = New System.Drawing.Point(7, 61)
        Me.LayerLabel.Name = StringTable.GetEntry31()
        Me.LayerLabel.Size = New System.Drawing.Size(66, 13)
        Me.LayerLabel.TabIndex = 2
        Me.LayerLabel.Text = StringTable.GetEntry32()
        '
        'StyleComboBox
        '
        Me.StyleComboBox.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.StyleComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.StyleComboBox.FormattingEnabled = True
        Me.StyleComboBox.Location = New System.Drawing.Point(10, 37)
        Me.StyleComboBox.Name = StringTable.GetEntry33()
        Me.StyleComboBox.Size = New System.Drawing.Size(181, 21)
        Me.StyleComboBox.TabIndex = 1
        '
        'StyleLabel
        '
        Me.StyleLabel.AutoSize = True
        Me.StyleLabel.Location = New System.Drawing.Point(7, 20)
        Me.StyleLabel.Name = StringTable.GetEntry34()
        Me.StyleLabel.Size = New System.Drawing.Size(63, 13)
        Me.StyleLabel.TabIndex = 0
        Me.StyleLabel.Text = StringTable.GetEntry35()
        '
        'ObjectsGroup
        '
        Me.ObjectsGroup.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ObjectsGroup.Controls.Add(Me.ObjectsSelectedLabel)
        Me.ObjectsGroup.Controls.Add(Me.AddButton)
        Me.ObjectsGroup.Location = New System.Drawing.Point(215, 12)
        Me.ObjectsGroup.Name = StringTable.GetEntry36()
        Me.ObjectsGroup.Size = New System.Drawing.Size(197, 135)
        Me.ObjectsGroup.TabIndex = 1
        Me.ObjectsGroup.TabStop = False
        Me.ObjectsGroup.Text = StringTable.GetEntry37()
        '
        'ObjectsSelectedLabel
        '
        Me.ObjectsSelectedLabel.AutoSize = True
        Me.ObjectsSelectedLabel.Location = New System.Drawing.Point(6, 81)
        Me.ObjectsSelectedLabel.Name = StringTable.GetEntry38()
        Me.ObjectsSelectedLabel.Size = New System.Drawing.Size(111, 13)
        Me.ObjectsSelectedLabel.TabIndex = 1
        Me.ObjectsSelectedLabel.Text = StringTable.GetEntry38()
        '
        'AddButton
        '
        Me.AddButton.Location = New System.Drawing.Point(6, 35)
        Me.AddButton.Name = StringTable.GetEntry39()
        Me.AddButton.Size = New System.Drawing.Size(111, 23)
        Me.AddButton.TabIndex = 0
        Me.AddButton.Text = StringTable.GetEntry40()
        Me.AddButton.UseVisualStyleBackColor = True
        '
        'OptionsGroup
        '
        Me.OptionsGroup.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.OptionsGroup.Controls.Add(Me.PromptAxisCheckBox)
        Me.OptionsGroup.Location = New System.Drawing.Point(215, 153)
        Me.OptionsGroup.Name = StringTable.GetEntry41()
        Me.OptionsGroup.Size = New System.Drawing.Size(197, 67)
        Me.OptionsGroup.TabIndex = 3
        Me.OptionsGroup.TabStop = False
        Me.OptionsGroup.Text = StringTable.GetEntry42()
        '
        'PromptAxisCheckBox
        '
        Me.PromptAxisCheckBox.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.PromptAxisCheckBox.Location = New System.Drawing.Point(13, 20)
        Me.PromptAxisCheckBox.Name = StringTable.GetEntry43()
        Me.PromptAxisCheckBox.Size = New System.Drawing.Size(178, 37)
        Me.PromptAxisCheckBox.TabIndex = 0
        Me.PromptAxisCheckBox.Text = StringTable.GetEntry44()
        Me.PromptAxisCheckBox.UseVisualStyleBackColor = True
        '
        'ExtrusionDepthGroup
        '
        Me.ExtrusionDepthGroup.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.ExtrusionDepthGroup.Controls.Add(Me.UnitLabel)
        Me.ExtrusionDepthGroup.Controls.Add(Me.ExtrusionDepthTextBox)
        Me.ExtrusionDepthGroup.Location = New System.Drawing.Point(12, 153)
        Me.ExtrusionDepthGroup.Name = StringTable.GetEntry45()
        Me.ExtrusionDepthGroup.Size = New System.Drawing.Size(197, 68)
        Me.ExtrusionDepthGroup.TabIndex = 2
        Me.ExtrusionDepthGroup.TabStop = False
        Me.ExtrusionDepthGroup.Text = StringTable.GetEntry46()
        '
        'UnitLabel
        '
        Me.UnitLabel.AutoSize = True
        Me.UnitLabel.Location = New System.Drawing.Point(116, 23)
        Me.UnitLabel.Name = StringTable.GetEntry47()
        Me.UnitLabel.Size = New System.Drawing.Size(23, 13)
        Me.UnitLabel.TabIndex = 1
        Me.UnitLabel.Text = StringTable.GetEntry48()
        '
        'ExtrusionDepthTextBox
        '
        Me.ExtrusionDepthTextBox.Location = New System.Drawing.Point(10, 20)
        Me.ExtrusionDepthTextBox.Name = StringTable.GetEntry49()
        Me.ExtrusionDepthTextBox.Size = New System.Drawing.Size(100, 20)
        Me.ExtrusionDepthTextBox.TabIndex = 0
        '
        'AddPropSetCheckBox
        '
        Me.AddPropSetCheckBox.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.AddPropSetCheckBox.AutoSize = True
        Me.AddPropSetCheckBox.Location = New System.Drawing.Point(12, 228)
        Me.AddPropSetCheckBox.Name = StringTable.GetEntry50()
        Me.AddPropSetCheckBox.Size = New System.Drawing.Size(167, 17)
        Me.AddPropSetCheckBox.TabIndex = 0
        Me.AddPropSetCheckBox.Text = StringTable.GetEntry51()
        Me.AddPropSetCheckBox.UseVisualStyleBackColor = True
        '
        'Erase2DCheckBox
        '
        Me.Erase2DCheckBox.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Erase2DCheckBox.AutoSize = True
        Me.Erase2DCheckBox.Location = New System.Drawing.Point(250, 228)
        Me.Erase2DCheckBox.Name = StringTable.GetEntry52()
        Me.Erase2DCheckBox.Size = New System.Drawing.Size(116, 17)
        Me.Erase2DCheckBox.TabIndex = 1
        Me.Erase2DCheckBox.Text = StringTable.GetEntry53()
        Me.Erase2DCheckBox.UseVisualStyleBackColor = True
        '
        'CreateButton
        '
        Me.CreateButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.CreateButton.Location = New System.Drawing.Point(88, 259)
        Me.CreateButton.Name = StringTable.GetEntry54()
        Me.CreateButton.Size = New System.Drawing.Size(105, 23)
        Me.CreateButton.TabIndex = 3
        Me.CreateButton.Text = StringTable.GetEntry55()
        Me.CreateButton.UseVisualStyleBackColor = True
        '
        'OkButton
        '
        Me.OkButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.OkButton.Location = New System.Drawing.Point(284, 259)
        Me.OkButton.Name = StringTable.GetEntry56()
        Me.OkButton.Size = New System.Drawing.Size(61, 23)
        Me.OkButton.TabIndex = 4
        Me.OkButton.Text = StringTable.GetEntry57()
        Me.OkButton.UseVisualStyleBackColor = True
        '
        'CloseButton
        '
        Me.CloseButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CloseButton.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.CloseButton.Location = New System.Drawing.Point(351, 259)
        Me.CloseButton.Name = StringTable.GetEntry58()
        Me.CloseButton.Size = New System.Drawing.Size(61, 23)
        Me.CloseButton.TabIndex = 5
        Me.CloseButton.Text = StringTable.GetEntry59()
        Me.CloseButton.UseVisualStyleBackColor = True
        '
        'RegisterButton
        '
        Me.RegisterButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.RegisterButton.Location = New System.Drawing.Point(13, 259)
        Me.RegisterButton.Name = StringTable.GetEntry60()
        Me.RegisterButton.Size = New System.Drawing.Size(69, 23)
        Me.RegisterButton.TabIndex = 2
        Me.RegisterButton.Text = StringTable.GetEntry61()
        Me.RegisterButton.UseVisualStyleBackColor = True
        '
        'TimberCreationForm
        '
        Me.AcceptButton = Me.OkButton
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.CloseButton
        Me.ClientSize = New System.Drawing.Size(424, 291)
        Me.Controls.Add(Me.RegisterButton)
        Me.Controls.Add(Me.CloseButton)
        Me.Controls.Add(Me.OkButton)
        Me.Controls.Add(Me.CreateButton)
        Me.Controls.Add(Me.Erase2DCheckBox)
        Me.Controls.Add(Me.AddPropSetCheckBox)
        Me.Controls.Add(Me.OptionsGroup)
        Me.Controls.Add(Me.ExtrusionDepthGroup)
        Me.Controls.Add(Me.ObjectsGroup)
        Me.Controls.Add(Me.SelectionGroup)
        Me.MaximizeBox = False
        Me.MaximumSize = New System.Drawing.Size(600, 400)
        Me.MinimizeBox = False
        Me.MinimumSize = New System.Drawing.Size(440, 330)
        Me.Name = StringTable.GetEntry62()
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Show
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = StringTable.GetEntry63()
        Me.SelectionGroup.ResumeLayout(False)
        Me.SelectionGroup.PerformLayout()
        Me.ObjectsGroup.ResumeLayout(False)
        Me.ObjectsGroup.PerformLayout()
        Me.OptionsGroup.ResumeLayout(False)
        Me.ExtrusionDepthGroup.ResumeLayout(False)
        Me.ExtrusionDepthGroup.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents SelectionGroup As Windows.Forms.GroupBox
    Friend WithEvents ObjectsGroup As Windows.Forms.GroupBox
    Friend WithEvents LayerComboBox As Windows.Forms.ComboBox
    Friend WithEvents LayerLabel As Windows.Forms.Label
    Friend WithEvents StyleComboBox As Windows.Forms.ComboBox
    Friend WithEvents StyleLabel As Windows.Forms.Label
    Friend WithEvents ObjectsSelectedLabel As Windows.Forms.Label
    Friend WithEvents AddButton As Windows.Forms.Button
    Friend WithEvents OptionsGroup As Windows.Forms.GroupBox
    Friend WithEvents ExtrusionDepthGroup As Windows.Forms.GroupBox
    Friend WithEvents PromptAxisCheckBox As Windows.Forms.CheckBox
    Friend WithEvents UnitLabel As Windows.Forms.Label
    Friend WithEvents ExtrusionDepthTextBox As Windows.Forms.TextBox
    Friend WithEvents AddPropSetCheckBox As Windows.Forms.CheckBox
    Friend WithEvents Erase2DCheckBox As Windows.Forms.CheckBox
    Friend WithEvents CreateButton As Windows.Forms.Button
    Friend WithEvents OkButton As Windows.Forms.Button
    Friend WithEvents CloseButton As Windows.Forms.Button
    Friend WithEvents RegisterButton As Windows.Forms.Button
    Friend WithEvents InheritLayerCheckBox As Windows.Forms.CheckBox
End Class
