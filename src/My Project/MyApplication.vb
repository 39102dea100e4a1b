Namespace My

    ''' <summary>
    ''' The capture system's workspace and connections. Each value is kept in its Global_Items field,
    ''' since the BackgroundWorker's thread has a My.Application of its own.
    ''' </summary>
    Partial Friend Class MyApplication

        Private Shared ReadOnly SharedLog As New Logging.Log

        ''' <summary>
        ''' One log for every thread's My.Application, so that the log file is opened once.
        ''' </summary>
        Public Shadows ReadOnly Property Log As Logging.Log
            Get
                Return SharedLog
            End Get
        End Property

        Public ReadOnly Property KofaxCaptureWorkspace As Kofax.KfxDb.KfxWorkspace
            Get
                If _KofaxCaptureWorkspace Is Nothing Then _KofaxCaptureWorkspace = New Kofax.KfxDb.KfxWorkspace
                Return _KofaxCaptureWorkspace
            End Get
        End Property

        Public ReadOnly Property BatchCatConnection As Kofax.IKfxDb.IKfxConnection
            Get
                If _BatchCatConnection Is Nothing Then _BatchCatConnection = KofaxCaptureWorkspace.BatchCatalogConnection
                Return _BatchCatConnection
            End Get
        End Property

        Public Property BatchDatabaseConnection As Kofax.IKfxDb.IKfxConnection
            Get
                Return _BatchDatabaseConnection
            End Get
            Set(ByVal value As Kofax.IKfxDb.IKfxConnection)
                _BatchDatabaseConnection = value
            End Set
        End Property

        Public ReadOnly Property BatchDBFolder As String
            Get
                If _BatchDBFolder Is Nothing Then _BatchDBFolder = KofaxCaptureWorkspace.BatchDatabaseFolder
                Return _BatchDBFolder
            End Get
        End Property

        Public ReadOnly Property IsBatchInSQL As Boolean
            Get
                If Not _IsBatchInSQLSet Then
                    _IsBatchInSQL = KofaxCaptureWorkspace.BatchesInSQL
                    _IsBatchInSQLSet = True
                End If
                Return _IsBatchInSQL
            End Get
        End Property

    End Class

End Namespace
