' Control class that subscribes a handler to the CheckedChanged event of the
' rbnUseSourceOrHexEditorData radio button.
Namespace Hardware
Public Class BxTimeKeeperOptionControl

    Private Sub rbnUseSourceOrHexEditorData_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbnUseSourceOrHexEditorData.CheckedChanged

    End Sub
End Class
End Namespace
