Namespace Hardware
Partial Public Class BxHardwareTestGui
    Inherits System.Windows.Forms.UserControl

    Friend WithEvents C_BX40VCC As System.Windows.Forms.ComboBox
    Friend WithEvents C_BX40VPP As System.Windows.Forms.ComboBox
    Friend WithEvents GroupBox9 As System.Windows.Forms.GroupBox
    Friend WithEvents R_BX40_Pin28VPP As System.Windows.Forms.RadioButton
    Friend WithEvents R_BX40_Pin28Dig As System.Windows.Forms.RadioButton
    Friend WithEvents L_BX40 As System.Windows.Forms.ListBox
    Friend WithEvents GroupBox11 As System.Windows.Forms.GroupBox
    Friend WithEvents R_BX40_Pin24VCC As System.Windows.Forms.RadioButton
    Friend WithEvents R_BX40_Pin24Dig As System.Windows.Forms.RadioButton
    Friend WithEvents GroupBox13 As System.Windows.Forms.GroupBox
    Friend WithEvents R_BX40_Pin32VCC As System.Windows.Forms.RadioButton
    Friend WithEvents R_BX40_Pin32Dig As System.Windows.Forms.RadioButton
    Friend WithEvents GroupBox14 As System.Windows.Forms.GroupBox
    Friend WithEvents R_BX40_Pin30VPP As System.Windows.Forms.RadioButton
    Friend WithEvents R_BX40_Pin30Dig As System.Windows.Forms.RadioButton
    Friend WithEvents GroupBox15 As System.Windows.Forms.GroupBox
    Friend WithEvents R_BX40_Pin5VPP As System.Windows.Forms.RadioButton
    Friend WithEvents R_BX40_Pin5Dig As System.Windows.Forms.RadioButton
    Friend WithEvents GroupBox16 As System.Windows.Forms.GroupBox
    Friend WithEvents R_BX40_Pin1VPP As System.Windows.Forms.RadioButton
    Friend WithEvents R_BX40_Pin1Dig As System.Windows.Forms.RadioButton
    Friend WithEvents T_BX32P As System.Windows.Forms.TabPage
    Friend WithEvents L_MessInfoBx32 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents C_BX32VCC As System.Windows.Forms.ComboBox
    Friend WithEvents C_BX32VPP As System.Windows.Forms.ComboBox
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents R_BX32_Pin24VPP As System.Windows.Forms.RadioButton
    Friend WithEvents R_BX32_Pin24Dig As System.Windows.Forms.RadioButton
    Friend WithEvents L_BX32 As System.Windows.Forms.ListBox
    Friend WithEvents GroupBox5 As System.Windows.Forms.GroupBox
    Friend WithEvents R_BX32_Pin1220VCC As System.Windows.Forms.RadioButton
    Friend WithEvents R_BX32_Pin1220Dig As System.Windows.Forms.RadioButton
    Friend WithEvents GroupBox8 As System.Windows.Forms.GroupBox
    Friend WithEvents R_BX32_Pin32VCC As System.Windows.Forms.RadioButton
    Friend WithEvents R_BX32_Pin32Dig As System.Windows.Forms.RadioButton
    Friend WithEvents GroupBox7 As System.Windows.Forms.GroupBox
    Friend WithEvents R_BX32_Pin30VCC As System.Windows.Forms.RadioButton
    Friend WithEvents R_BX32_Pin30Dig As System.Windows.Forms.RadioButton
    Friend WithEvents GroupBox6 As System.Windows.Forms.GroupBox
    Friend WithEvents R_BX32_Pin28VCC As System.Windows.Forms.RadioButton
    Friend WithEvents R_BX32_Pin28Dig As System.Windows.Forms.RadioButton
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents R_BX32_Pin26VPP As System.Windows.Forms.RadioButton
    Friend WithEvents R_BX32_Pin26Dig As System.Windows.Forms.RadioButton
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents R_BX32_Pin3VPP As System.Windows.Forms.RadioButton
    Friend WithEvents R_BX32_Pin3Dig As System.Windows.Forms.RadioButton
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents R_BX32_Pin1VPP As System.Windows.Forms.RadioButton
    Friend WithEvents R_BX32_Pin1Dig As System.Windows.Forms.RadioButton
    Friend WithEvents T_Automatic As System.Windows.Forms.TabPage
End Class
End Namespace
