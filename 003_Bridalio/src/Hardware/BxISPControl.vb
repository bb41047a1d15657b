' Keeps the ISP check voltage equal to the supply voltage while the programmer powers the target,
' locking it from editing, and only then allows the "remains after access" option; the second
' handler keeps the two voltages matched after the checkbox is set.
Namespace Hardware
Public Class BxISPControl

    Private Sub chkIspPowerTargetSystemByProgrammer_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkIspPowerTargetSystemByProgrammer.CheckedChanged
        If chkIspPowerTargetSystemByProgrammer.Checked Then
            numIspCheckPowerVoltage_mV.Enabled = False
            ' Copied here so the values match as soon as the box is checked.
            numIspCheckPowerVoltage_mV.Value = numIspPowerVoltage_mV.Value
            chkIspPowerTargetSystemByProgrammerRemainsAfterAccess.Enabled = True
        Else
            numIspCheckPowerVoltage_mV.Enabled = True
            ' Cleared before disabling so the dependent option cannot stay set while it is greyed
            ' out.
            chkIspPowerTargetSystemByProgrammerRemainsAfterAccess.Checked = False
            chkIspPowerTargetSystemByProgrammerRemainsAfterAccess.Enabled = False
        End If
    End Sub
    Private Sub numIspPowerVoltage_mV_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles numIspPowerVoltage_mV.ValueChanged
        If chkIspPowerTargetSystemByProgrammer.Checked Then
            ' Only mirrored in programmer-powered mode; otherwise the check voltage stays
            ' independently editable.
            numIspCheckPowerVoltage_mV.Value = numIspPowerVoltage_mV.Value
        End If
    End Sub

 End Class
End Namespace
