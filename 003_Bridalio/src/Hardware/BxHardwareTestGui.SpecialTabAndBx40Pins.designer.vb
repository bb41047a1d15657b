Namespace Hardware
Partial Class BxHardwareTestGui
    Inherits System.Windows.Forms.UserControl

    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents UC_Programmer As Bridalio.Hardware.ChooseProgrammer
    Friend WithEvents SaveFileDialog1 As System.Windows.Forms.SaveFileDialog
    Friend WithEvents T_BX48 As System.Windows.Forms.TabPage
    Friend WithEvents BX48HardwareTest1 As Bridalio.Hardware.BX48HardwareTest
    Friend WithEvents T_Special As System.Windows.Forms.TabPage
    Friend WithEvents GroupBox24 As System.Windows.Forms.GroupBox
    Friend WithEvents numLatch8 As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents numLatch7 As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents numLatch6 As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label20 As System.Windows.Forms.Label
    Friend WithEvents numLatch5 As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label21 As System.Windows.Forms.Label
    Friend WithEvents numLatch4 As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents numLatch3 As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents numLatch2 As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents numLatch1 As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents numLatch0 As System.Windows.Forms.NumericUpDown
    Friend WithEvents btnDirectLatchAccess As System.Windows.Forms.Button
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents C_DigitalHigh As System.Windows.Forms.CheckBox
    Friend WithEvents GroupBox23 As System.Windows.Forms.GroupBox
    Friend WithEvents B_AccessSend As System.Windows.Forms.Button
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents T_AccessData As System.Windows.Forms.TextBox
    Friend WithEvents C_AccessAddress As System.Windows.Forms.ComboBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents C_LiveMode As System.Windows.Forms.CheckBox
    Friend WithEvents T_BX40 As System.Windows.Forms.TabPage
    Friend WithEvents L_MessInfoBx40 As System.Windows.Forms.Label
    Friend WithEvents GroupBox22 As System.Windows.Forms.GroupBox
    Friend WithEvents R_BX40_Pin40VCC As System.Windows.Forms.RadioButton
    Friend WithEvents R_BX40_Pin40Dig As System.Windows.Forms.RadioButton
    Friend WithEvents GroupBox21 As System.Windows.Forms.GroupBox
    Friend WithEvents R_BX40_Pin36VCC As System.Windows.Forms.RadioButton
    Friend WithEvents R_BX40_Pin36Dig As System.Windows.Forms.RadioButton
    Friend WithEvents GroupBox20 As System.Windows.Forms.GroupBox
    Friend WithEvents R_BX40_Pin20GND As System.Windows.Forms.RadioButton
    Friend WithEvents R_BX40_Pin20Dig As System.Windows.Forms.RadioButton
    Friend WithEvents GroupBox19 As System.Windows.Forms.GroupBox
    Friend WithEvents R_BX40_Pin21GND As System.Windows.Forms.RadioButton
    Friend WithEvents R_BX40_Pin21Dig As System.Windows.Forms.RadioButton
    Friend WithEvents GroupBox10 As System.Windows.Forms.GroupBox
    Friend WithEvents R_BX40_Pin34VCC As System.Windows.Forms.RadioButton
    Friend WithEvents R_BX40_Pin34Dig As System.Windows.Forms.RadioButton
    Friend WithEvents GroupBox12 As System.Windows.Forms.GroupBox
    Friend WithEvents R_BX40_Pin31VPP As System.Windows.Forms.RadioButton
    Friend WithEvents R_BX40_Pin31Dig As System.Windows.Forms.RadioButton
    Friend WithEvents GroupBox18 As System.Windows.Forms.GroupBox
    Friend WithEvents R_BX40_Pin1130GND As System.Windows.Forms.RadioButton
    Friend WithEvents R_BX40_Pin1130Dig As System.Windows.Forms.RadioButton
    Friend WithEvents GroupBox17 As System.Windows.Forms.GroupBox
    Friend WithEvents R_BX40_Pin7VPP As System.Windows.Forms.RadioButton
    Friend WithEvents R_BX40_Pin7Dig As System.Windows.Forms.RadioButton
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
End Class
End Namespace
