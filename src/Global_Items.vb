' Holds program-wide settings for backup, XML output, batch handling and credentials, plus Kofax
' connection and workspace objects, as public module fields. The module has no logic, so any code
' can read or overwrite these values.
Option Strict On
Module Global_Items
#Region "Public Global_Items"
    Public bBackupImages As Boolean
    Public bBackupBatches As Boolean
    Public sBackupToFolder As String
    Public bCreateXML As Boolean
    Public sXMLFolder As String
    Public bPreserveBatches As Boolean
    Public bUnreleasedOnly As Boolean
    Public bDeleteCorruptedBatches As Boolean

    Public bSpecifyCredentials As Boolean
    Public sUserName As String
    Public sPassword As String

#End Region

#Region "Special Descriptor Type Objects"

    Public _BatchCatConnection As Kofax.IKfxDb.IKfxConnection = Nothing
    Public _BatchDatabaseConnection As Kofax.IKfxDb.IKfxConnection = Nothing
    Public _KofaxCaptureWorkspace As Kofax.KfxDb.KfxWorkspace = Nothing
    Public _BatchDBFolder As String = Nothing
    ''' <summary>
    ''' Assigning Nothing to a Boolean gives False, so _IsBatchInSQL starts False, as
    ''' _IsBatchInSQLSet and _SaveLogIn do.
    ''' </summary>
    Public _IsBatchInSQL As Boolean = Nothing
    Public _IsBatchInSQLSet As Boolean = False

#End Region

    Public _SaveLogIn As Boolean = Nothing
    Public _SaveLogInUser As String = Nothing
    Public _SaveLogInPassword As String = Nothing

End Module
