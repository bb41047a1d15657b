' Extends the standard background worker so a running job can be stopped by force. OnDoWork
' records the thread running the work, and Kill aborts that thread.
Namespace Windows.Forms


    <System.Runtime.InteropServices.ComVisible(True)> _
    Public Class BxBackgroundWorker
        Inherits System.ComponentModel.BackgroundWorker


        Private myWorkerThread As System.Threading.Thread


        Protected Overrides Sub OnDoWork( _
        ByVal e As System.ComponentModel.DoWorkEventArgs)

            myWorkerThread = System.Threading.Thread.CurrentThread
            Try
                MyBase.OnDoWork(e)
            Catch ex As System.Threading.ThreadAbortException
                ' An abort raised by Kill lands here. Setting Cancel and resetting the abort lets
                ' the worker finish as cancelled instead of rethrowing.
                e.Cancel = True
                System.Threading.Thread.ResetAbort()
            Finally
                myWorkerThread = Nothing
            End Try

        End Sub

        Public Sub Kill()
            If Not IsNothing(myWorkerThread) Then
                myWorkerThread.Abort()
                myWorkerThread = Nothing
            End If
        End Sub


    End Class
End Namespace
