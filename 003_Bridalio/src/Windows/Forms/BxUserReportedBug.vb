' Exception type adding no members of its own, marked visible to COM.
Namespace Windows.Forms
<System.Runtime.InteropServices.ComVisible(True)> Public Class BxUserReportedBug
    Inherits Exception
End Class
End Namespace
