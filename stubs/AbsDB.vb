' Stand-in for the capture system's administration service (Kofax.AbsDB), which can't be had here:
' a login always refuses, so callers take their own fallback.
Imports System.Runtime.InteropServices

Namespace Kofax.AbsDB

    Public Interface CAbsLogin
        Sub Login(ByVal user As String, ByVal password As String)
        Sub SetAppInfo(ByVal name As String, ByVal version As String)
        Function OpenOpsSession(ByVal mode As Integer) As AbsOpsSession
        ReadOnly Property ProcessID As Integer
    End Interface

    Public Interface AbsOpsSession
        Function LockBatch2(ByVal batchID As Integer, ByVal processID As Integer) As AbsBatch
        Sub DelBatch(ByVal batch As AbsBatch, ByVal state As Integer, ByVal flags As Integer, ByVal comment As String)
    End Interface

    Public Interface AbsBatch
    End Interface

    ''' <summary>
    ''' Every member here throws a COMException, SetAppInfo, OpenOpsSession and the ProcessID getter
    ''' included, whereas the real library carries out each call.
    ''' </summary>
    Public Class CAbsLoginClass
        Implements CAbsLogin

        Private Shared Function NotAvailable() As COMException
            Return New COMException("The administration service is not available here.")
        End Function

        Public Sub Login(ByVal user As String, ByVal password As String) Implements CAbsLogin.Login
            Throw NotAvailable()
        End Sub

        Public Sub SetAppInfo(ByVal name As String, ByVal version As String) Implements CAbsLogin.SetAppInfo
            Throw NotAvailable()
        End Sub

        Public Function OpenOpsSession(ByVal mode As Integer) As AbsOpsSession Implements CAbsLogin.OpenOpsSession
            Throw NotAvailable()
        End Function

        Public ReadOnly Property ProcessID As Integer Implements CAbsLogin.ProcessID
            Get
                Throw NotAvailable()
            End Get
        End Property

    End Class

End Namespace
