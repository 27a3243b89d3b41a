Partial Public Class PF40P_RelayOut_Page

  'Form overrides dispose to clean up the component list.
  Protected Overrides Sub Dispose(ByVal disposing As Boolean)
    If disposing AndAlso components IsNot Nothing Then
      components.Dispose()
    End If
    MyBase.Dispose(disposing)
  End Sub

  'Required by the Windows Form Designer
  Private components As System.ComponentModel.IContainer

  'NOTE: The following procedure is required by the Windows Form Designer
  'It can be modified using the Windows Form Designer.  
  'Do not modify it using the code editor.
  Protected WithEvents titleLabel As System.Windows.Forms.Label
  Protected WithEvents relayout1levelTextBox As SylaTec.ParameterTextBox
  Protected WithEvents relayout1ComboBox As SylaTec.ParameterComboBox
  Protected WithEvents relayout1levelLabel As System.Windows.Forms.Label
  Protected WithEvents GroupBox2 As System.Windows.Forms.GroupBox
  Protected WithEvents PictureBox3 As System.Windows.Forms.PictureBox
  Protected WithEvents line1 As System.Windows.Forms.PictureBox
  Protected WithEvents line2 As System.Windows.Forms.PictureBox
  Protected WithEvents line3 As System.Windows.Forms.PictureBox
  Protected WithEvents relayoutlevel1Label As System.Windows.Forms.Label
  Protected WithEvents relayout1Label As System.Windows.Forms.Label
  Protected WithEvents dig1no As System.Windows.Forms.Label
  Protected WithEvents dig1com As System.Windows.Forms.Label
  Protected WithEvents dig1nc As System.Windows.Forms.Label
  Protected WithEvents dig1Panel As System.Windows.Forms.Panel
  <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
    Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(PF40P_RelayOut_Page))
    Me.titleLabel = New System.Windows.Forms.Label
    Me.relayout1levelTextBox = New SylaTec.ParameterTextBox
    Me.relayout1ComboBox = New SylaTec.ParameterComboBox
    Me.relayout1levelLabel = New System.Windows.Forms.Label
    Me.relayout1Label = New System.Windows.Forms.Label
    Me.GroupBox2 = New System.Windows.Forms.GroupBox
    Me.PictureBox3 = New System.Windows.Forms.PictureBox
    Me.line1 = New System.Windows.Forms.PictureBox
    Me.dig1no = New System.Windows.Forms.Label
    Me.line2 = New System.Windows.Forms.PictureBox
    Me.dig1com = New System.Windows.Forms.Label
    Me.line3 = New System.Windows.Forms.PictureBox
    Me.dig1nc = New System.Windows.Forms.Label
    Me.relayoutlevel1Label = New System.Windows.Forms.Label
    Me.dig1Panel = New System.Windows.Forms.Panel
    CType(Me.PictureBox3, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.line1, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.line2, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.line3, System.ComponentModel.ISupportInitialize).BeginInit()
    Me.dig1Panel.SuspendLayout()
    Me.SuspendLayout()
    '
    'titleLabel
    '
    resources.ApplyResources(Me.titleLabel, "titleLabel")
    Me.titleLabel.Name = "titleLabel"
    '
    'relayout1levelTextBox
    '
    Me.relayout1levelTextBox.KeepFocusWhenInvalid = False
    resources.ApplyResources(Me.relayout1levelTextBox, "relayout1levelTextBox")
    Me.relayout1levelTextBox.Name = "relayout1levelTextBox"
    Me.relayout1levelTextBox.OverrideParameterBounds = False
    Me.relayout1levelTextBox.ParameterNumber = 56
    Me.relayout1levelTextBox.PortNumber = 0
    Me.relayout1levelTextBox.UserEngMaxValue = "0"
    Me.relayout1levelTextBox.UserEngMinValue = "0"
    Me.relayout1levelTextBox.UserInternalMaxValue = 0
    Me.relayout1levelTextBox.UserInternalMinValue = 0
    '
    'relayout1ComboBox
    '
    Me.relayout1ComboBox.AllowReserved = False
    Me.relayout1ComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
    Me.relayout1ComboBox.HideReserved = True
    Me.relayout1ComboBox.KeepFocusWhenInvalid = False
    resources.ApplyResources(Me.relayout1ComboBox, "relayout1ComboBox")
    Me.relayout1ComboBox.Name = "relayout1ComboBox"
    Me.relayout1ComboBox.ParameterNumber = 55
    Me.relayout1ComboBox.PortNumber = 0
    Me.relayout1ComboBox.SelectedEnum = -1
    '
    'relayout1levelLabel
    '
    resources.ApplyResources(Me.relayout1levelLabel, "relayout1levelLabel")
    Me.relayout1levelLabel.Name = "relayout1levelLabel"
    '
    'relayout1Label
    '
    resources.ApplyResources(Me.relayout1Label, "relayout1Label")
    Me.relayout1Label.Name = "relayout1Label"
    '
    'GroupBox2
    '
    resources.ApplyResources(Me.GroupBox2, "GroupBox2")
    Me.GroupBox2.Name = "GroupBox2"
    Me.GroupBox2.TabStop = False
    '
    'PictureBox3
    '
    resources.ApplyResources(Me.PictureBox3, "PictureBox3")
    Me.PictureBox3.Name = "PictureBox3"
    Me.PictureBox3.TabStop = False
    '
    'line1
    '
    Me.line1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
    resources.ApplyResources(Me.line1, "line1")
    Me.line1.Name = "line1"
    Me.line1.TabStop = False
    '
    'dig1no
    '
    resources.ApplyResources(Me.dig1no, "dig1no")
    Me.dig1no.Name = "dig1no"
    '
    'line2
    '
    Me.line2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
    resources.ApplyResources(Me.line2, "line2")
    Me.line2.Name = "line2"
    Me.line2.TabStop = False
    '
    'dig1com
    '
    resources.ApplyResources(Me.dig1com, "dig1com")
    Me.dig1com.Name = "dig1com"
    '
    'line3
    '
    Me.line3.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
    resources.ApplyResources(Me.line3, "line3")
    Me.line3.Name = "line3"
    Me.line3.TabStop = False
    '
    'dig1nc
    '
    resources.ApplyResources(Me.dig1nc, "dig1nc")
    Me.dig1nc.Name = "dig1nc"
    '
    'relayoutlevel1Label
    '
    resources.ApplyResources(Me.relayoutlevel1Label, "relayoutlevel1Label")
    Me.relayoutlevel1Label.Name = "relayoutlevel1Label"
    '
    'dig1Panel
    '
    resources.ApplyResources(Me.dig1Panel, "dig1Panel")
    Me.dig1Panel.Controls.Add(Me.dig1nc)
    Me.dig1Panel.Controls.Add(Me.line3)
    Me.dig1Panel.Controls.Add(Me.dig1no)
    Me.dig1Panel.Controls.Add(Me.line1)
    Me.dig1Panel.Controls.Add(Me.PictureBox3)
    Me.dig1Panel.Controls.Add(Me.relayout1levelLabel)
    Me.dig1Panel.Controls.Add(Me.relayout1ComboBox)
    Me.dig1Panel.Controls.Add(Me.relayout1levelTextBox)
    Me.dig1Panel.Controls.Add(Me.relayoutlevel1Label)
    Me.dig1Panel.Controls.Add(Me.line2)
    Me.dig1Panel.Controls.Add(Me.dig1com)
    Me.dig1Panel.Controls.Add(Me.relayout1Label)
    Me.dig1Panel.Controls.Add(Me.GroupBox2)
    Me.dig1Panel.Name = "dig1Panel"
    '
    'PF40P_RelayOut_Page
    '
    Me.Controls.Add(Me.dig1Panel)
    Me.Controls.Add(Me.titleLabel)
    Me.Name = "PF40P_RelayOut_Page"
    resources.ApplyResources(Me, "$this")
    CType(Me.PictureBox3, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.line1, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.line2, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.line3, System.ComponentModel.ISupportInitialize).EndInit()
    Me.dig1Panel.ResumeLayout(False)
    Me.dig1Panel.PerformLayout()
    Me.ResumeLayout(False)

  End Sub

End Class
