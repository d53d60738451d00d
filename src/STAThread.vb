' Runs delegates one at a time on a dedicated single-threaded-apartment thread and blocks each
' caller until its delegate finishes. Invoke hands over the action through a shared field, signals
' the worker and waits for completion. The worker runs the action, records any exception and
' signals back, and Invoke then rethrows it on the caller's thread. The lock gives one caller at a
' time ownership of the shared action and exception fields.
Imports System.Threading

Public Class STAThread
    Implements IDisposable

    Private m_objSyncObject As New Object
    Private m_blnDisposed As Boolean
    Private m_tThread As Thread
    Private m_areTaskWaiting As New AutoResetEvent(False)
    Private m_areTaskComplete As New AutoResetEvent(False)
    Private m_mreShutDown As New ManualResetEvent(False)

    Private m_aAction As Action
    Private m_eException As Exception


    Public Sub New()
        m_tThread = New Thread(AddressOf ThreadLoop)
        m_tThread.SetApartmentState(ApartmentState.STA)
        ' As a foreground thread it keeps the process alive until Dispose stops the loop.
        m_tThread.IsBackground = False
        m_tThread.Name = "STAThread"
        m_tThread.Start()
    End Sub

    Public Sub Invoke(aAction As Action)
        SyncLock m_objSyncObject
            m_aAction = aAction
            m_areTaskWaiting.Set()
            m_areTaskComplete.WaitOne()
            If m_eException IsNot Nothing Then
                Throw m_eException
            End If
        End SyncLock
    End Sub

    Public Function Invoke(Of T)(fFunc As Func(Of T)) As T
        Dim tResult As T
        ' The closure writes tResult on the worker thread, and it is read only after Invoke has
        ' waited for completion.
        Invoke(Sub()
                   tResult = fFunc.Invoke()
               End Sub)

        Return tResult
    End Function

    Private Sub ThreadLoop()
        Dim blnReady As Boolean = True
        While blnReady
            Dim ahWaitHandles(1) As WaitHandle
            ahWaitHandles(0) = m_mreShutDown
            ahWaitHandles(1) = m_areTaskWaiting

            ' The shutdown handle is index 0, so if both are signalled, WaitAny returns 0 and the
            ' loop ends.
            Dim intEvent As Integer = WaitHandle.WaitAny(ahWaitHandles)
            If intEvent > 0 Then
                m_eException = Nothing
                Try
                    m_aAction.Invoke()
                Catch ex As Exception
                    m_eException = ex
                Finally
                    m_areTaskComplete.Set()
                End Try
            Else
                blnReady = False

            End If
        End While
    End Sub


    Protected Overridable Overloads Sub Dispose(disposing As Boolean)
        If Not m_blnDisposed Then
            If disposing Then
                m_mreShutDown.Set()
                ' Join waits for any action that is still running to finish.
                m_tThread.Join()
            End If
        End If
        m_blnDisposed = True
    End Sub

    Public Overloads Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

End Class
