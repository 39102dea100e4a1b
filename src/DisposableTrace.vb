Option Strict On

''' <summary>
'''   A class for tracing method entry and exit.
''' </summary>
Public Class DisposableTrace
    Implements IDisposable

    <ThreadStatic()> Private MethodName As String = ""

    ''' <summary>
    '''   Trace level used for indenting trace output after Trace.Init.
    ''' </summary>
    Private Shared TabLevel As Integer = 0

    Public Shared Sub Init()
        TabLevel = 0
    End Sub


    ''' <summary>
    '''   Write an indented entry to the trace file
    ''' </summary>
    ''' 
    Public Shared Sub WriteEntry(ByVal st As String)
        ' Three spaces per nesting level, e.g. TabLevel 2 gives six.
        Dim stTab As String = ""
        For i As Integer = 1 To TabLevel
            stTab &= "   "
        Next

        My.Application.Log.WriteEntry(stTab & st, TraceEventType.Verbose)

    End Sub

    ''' <summary>
    '''   Use this to nest an AOP-TraceMethod within an existing method
    '''   in order to trace this method.
    ''' </summary>
    Public Sub New()
        Dim StackTrace As New StackTrace()
        ' Frame 0 is this constructor; frame 1 is the method that created the trace object.
        Dim StackFrame As StackFrame = StackTrace.GetFrame(1)

        MethodName = StackFrame.GetMethod.ToString()

        WriteEntry(">> " & MethodName)
        ' Raised after the entry line, so the caller's entry and exit lines sit at the same level
        ' and nested calls indent further.
        TabLevel = TabLevel + 1
    End Sub


    ' IDisposable
    Private disposedValue As Boolean = False ' To detect redundant calls

    Protected Overridable Overloads Sub Dispose(ByVal disposing As Boolean)
        ' A second Dispose writes nothing, so the exit line and the decrement happen once and
        ' TabLevel stays balanced.
        If Not Me.disposedValue Then
            If disposing Then
                WriteEntry("<< " & MethodName)
                TabLevel = TabLevel - 1
            End If
        End If
        Me.disposedValue = True
    End Sub

#Region " IDisposable Support "
    Public Overloads Sub Dispose() Implements IDisposable.Dispose
        ' Do not change this code. Put your cleanup code in Dispose(ByVal disposing As Boolean) above.
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub
#End Region
End Class
