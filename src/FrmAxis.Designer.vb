<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmAxis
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmAxis))
        Me.Btn_OK = New System.Windows.Forms.Button
        Me.Btn_Cancel = New System.Windows.Forms.Button
        Me.Cbx_AxisName = New System.Windows.Forms.ComboBox
        Me.Lbl_AxisName = New System.Windows.Forms.Label
        Me.Grp_AxisSetting = New System.Windows.Forms.GroupBox
        Me.Grp_AxisSetting.SuspendLayout()
        Me.SuspendLayout()
        '
        'Btn_OK
        '
        Me.Btn_OK.Location = New System.Drawing.Point(318, 21)
        Me.Btn_OK.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.Btn_OK.Name = "Btn_OK"
        Me.Btn_OK.Size = New System.Drawing.Size(86, 34)
        Me.Btn_OK.TabIndex = 1
        Me.Btn_OK.Text = "OK"
        Me.Btn_OK.UseVisualStyleBackColor = True
        '
        'Btn_Cancel
        '
        Me.Btn_Cancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Btn_Cancel.Location = New System.Drawing.Point(318, 62)
        Me.Btn_Cancel.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.Btn_Cancel.Name = "Btn_Cancel"
        Me.Btn_Cancel.Size = New System.Drawing.Size(86, 34)
        Me.Btn_Cancel.TabIndex = 2
        Me.Btn_Cancel.Text = "Cancel"
        Me.Btn_Cancel.UseVisualStyleBackColor = True
        '
        'Cbx_AxisName
        '
        Me.Cbx_AxisName.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.Cbx_AxisName.FormattingEnabled = True
        Me.Cbx_AxisName.Location = New System.Drawing.Point(121, 24)
        Me.Cbx_AxisName.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.Cbx_AxisName.Name = "Cbx_AxisName"
        Me.Cbx_AxisName.Size = New System.Drawing.Size(140, 23)
        Me.Cbx_AxisName.TabIndex = 1
        '
        'Lbl_AxisName
        '
        Me.Lbl_AxisName.AutoSize = True
        Me.Lbl_AxisName.Location = New System.Drawing.Point(27, 29)
        Me.Lbl_AxisName.Name = "Lbl_AxisName"
        Me.Lbl_AxisName.Size = New System.Drawing.Size(71, 15)
        Me.Lbl_AxisName.TabIndex = 0
        Me.Lbl_AxisName.Text = "Target axis"
        '
        'Grp_AxisSetting
        '
        Me.Grp_AxisSetting.Controls.Add(Me.Cbx_AxisName)
        Me.Grp_AxisSetting.Controls.Add(Me.Lbl_AxisName)
        Me.Grp_AxisSetting.Location = New System.Drawing.Point(14, 15)
        Me.Grp_AxisSetting.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.Grp_AxisSetting.Name = "Grp_AxisSetting"
        Me.Grp_AxisSetting.Padding = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.Grp_AxisSetting.Size = New System.Drawing.Size(292, 102)
        Me.Grp_AxisSetting.TabIndex = 0
        Me.Grp_AxisSetting.TabStop = False
        Me.Grp_AxisSetting.Text = "Axis setting"
        '
        'FrmAxis
        '
        Me.AcceptButton = Me.Btn_OK
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.CancelButton = Me.Btn_Cancel
        Me.ClientSize = New System.Drawing.Size(419, 132)
        Me.Controls.Add(Me.Btn_OK)
        Me.Controls.Add(Me.Btn_Cancel)
        Me.Controls.Add(Me.Grp_AxisSetting)
        Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FrmAxis"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Axis setting"
        Me.Grp_AxisSetting.ResumeLayout(False)
        Me.Grp_AxisSetting.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Btn_OK As System.Windows.Forms.Button
    Friend WithEvents Btn_Cancel As System.Windows.Forms.Button
    Friend WithEvents Cbx_AxisName As System.Windows.Forms.ComboBox
    Friend WithEvents Lbl_AxisName As System.Windows.Forms.Label
    Friend WithEvents Grp_AxisSetting As System.Windows.Forms.GroupBox
End Class
