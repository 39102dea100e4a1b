Namespace My.Resources
    
    '''<summary>
    '''  A strongly-typed resource class, for looking up localized strings, etc.
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "4.0.0.0"),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.Microsoft.VisualBasic.HideModuleNameAttribute()>  _
    Friend Module Resources
        
        Private resourceMan As Global.System.Resources.ResourceManager
        
        Private resourceCulture As Global.System.Globalization.CultureInfo
        
        '''<summary>
        '''  Returns the cached ResourceManager instance used by this class.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("KC_Batch_Removal_and_Export_Utility.Resources", GetType(Resources).Assembly)
                    resourceMan = temp
                End If
                Return resourceMan
            End Get
        End Property
        
        '''<summary>
        '''  Overrides the current thread's CurrentUICulture property for all
        '''  resource lookups using this strongly typed resource class.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Friend Property Culture() As Global.System.Globalization.CultureInfo
            Get
                Return resourceCulture
            End Get
            Set
                resourceCulture = value
            End Set
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to {0} v{1}.{2}.{3} tool for Kofax Capture.
        '''</summary>
        Friend ReadOnly Property AboutX0() As String
            Get
                Return ResourceManager.GetString("AboutX0", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Backing up contents of batch {0}.
        '''</summary>
        Friend ReadOnly Property BackingUpContentsOfBatchX0() As String
            Get
                Return ResourceManager.GetString("BackingUpContentsOfBatchX0", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Batch {0}: Backing up Batch database file.
        '''</summary>
        Friend ReadOnly Property BatchIDX0BackingUpBatchDatabaseFile() As String
            Get
                Return ResourceManager.GetString("BatchIDX0BackingUpBatchDatabaseFile", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Batch {0}: Backing up full text OCR data.
        '''</summary>
        Friend ReadOnly Property BatchIDX0BackingUpFullTextOCRData() As String
            Get
                Return ResourceManager.GetString("BatchIDX0BackingUpFullTextOCRData", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Batch {0}: Backing up images.
        '''</summary>
        Friend ReadOnly Property BatchIDX0BackingUpImages() As String
            Get
                Return ResourceManager.GetString("BatchIDX0BackingUpImages", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Batch {0}: Backing up Kofax Capture PDF data.
        '''</summary>
        Friend ReadOnly Property BatchIDX0BackingUpKofaxPDFData() As String
            Get
                Return ResourceManager.GetString("BatchIDX0BackingUpKofaxPDFData", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Batch {0}: Batch backup&export failed. Batch preserved..
        '''</summary>
        Friend ReadOnly Property BatchIDX0BatchBackupExportFailedBatchPrese() As String
            Get
                Return ResourceManager.GetString("BatchIDX0BatchBackupExportFailedBatchPrese", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Batch {0}: Batch process completed..
        '''</summary>
        Friend ReadOnly Property BatchIDX0BatchProcessCompleted() As String
            Get
                Return ResourceManager.GetString("BatchIDX0BatchProcessCompleted", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Batch {0}: Deleting batch.
        '''</summary>
        Friend ReadOnly Property BatchIDX0DeletingBatch() As String
            Get
                Return ResourceManager.GetString("BatchIDX0DeletingBatch", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Batch {0}: Exporting batch XML.
        '''</summary>
        Friend ReadOnly Property BatchIDX0ExportingBatchXML() As String
            Get
                Return ResourceManager.GetString("BatchIDX0ExportingBatchXML", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Batch is in an individual batch database.
        '''</summary>
        Friend ReadOnly Property BatchIsInAnIndividualBatchDatabase() As String
            Get
                Return ResourceManager.GetString("BatchIsInAnIndividualBatchDatabase", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Batch is in the batch catalog database.
        '''</summary>
        Friend ReadOnly Property BatchIsInTheBatchCatalogDatabase() As String
            Get
                Return ResourceManager.GetString("BatchIsInTheBatchCatalogDatabase", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Batch {0} could not be deleted normally. Performing alternative delete.
        '''</summary>
        Friend ReadOnly Property BatchX0CouldNotBeDeletedNormallyPerforming() As String
            Get
                Return ResourceManager.GetString("BatchX0CouldNotBeDeletedNormallyPerforming", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Batch XML file folder:.
        '''</summary>
        Friend ReadOnly Property BatchXMLFileFolderDescription() As String
            Get
                Return ResourceManager.GetString("BatchXMLFileFolderDescription", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Clear Current Selection.
        '''</summary>
        Friend ReadOnly Property ClearCurrentSelection() As String
            Get
                Return ResourceManager.GetString("ClearCurrentSelection", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to COM Error: {0} (Error Code: {1}) Source:{2}.
        '''</summary>
        Friend ReadOnly Property COMErrorX0X1X2() As String
            Get
                Return ResourceManager.GetString("COMErrorX0X1X2", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Could not create backup folder.
        '''</summary>
        Friend ReadOnly Property CouldNotCreateBackupFolder() As String
            Get
                Return ResourceManager.GetString("CouldNotCreateBackupFolder", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Could not create XML Auto Import folder &apos;{0}&apos;{1}{1}Error: {2}{1}{3}.
        '''</summary>
        Friend ReadOnly Property CouldNotCreateXMLAutoImportFolderX0X1X1X2() As String
            Get
                Return ResourceManager.GetString("CouldNotCreateXMLAutoImportFolderX0X1X1X2", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Errors processing batches.
        '''</summary>
        Friend ReadOnly Property ErrorProcessingBatches() As String
            Get
                Return ResourceManager.GetString("ErrorProcessingBatches", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to File name: {0}{1}Size: {2}.
        '''</summary>
        Friend ReadOnly Property FileNameX0X1X2() As String
            Get
                Return ResourceManager.GetString("FileNameX0X1X2", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Find and Select.
        '''</summary>
        Friend ReadOnly Property FindAndSelect() As String
            Get
                Return ResourceManager.GetString("FindAndSelect", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Generating Batch Documents XML.
        '''</summary>
        Friend ReadOnly Property GeneratingBatchDocumentsXML() As String
            Get
                Return ResourceManager.GetString("GeneratingBatchDocumentsXML", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Generating Batch Fields XML.
        '''</summary>
        Friend ReadOnly Property GeneratingBatchFieldsXML() As String
            Get
                Return ResourceManager.GetString("GeneratingBatchFieldsXML", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Generating Batch Folders XML.
        '''</summary>
        Friend ReadOnly Property GeneratingBatchFoldersXML() As String
            Get
                Return ResourceManager.GetString("GeneratingBatchFoldersXML", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Generating Loose Pages XML.
        '''</summary>
        Friend ReadOnly Property GeneratingLoosePagesXML() As String
            Get
                Return ResourceManager.GetString("GeneratingLoosePagesXML", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Image backup file folder:.
        '''</summary>
        Friend ReadOnly Property ImageBackupFolderDescription() As String
            Get
                Return ResourceManager.GetString("ImageBackupFolderDescription", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to This utility MUST be launched by a user with administrative privileges. Exit the utility and restart it (Run As Administrator).
        '''</summary>
        Friend ReadOnly Property MustBeAdminMessage() As String
            Get
                Return ResourceManager.GetString("MustBeAdminMessage", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to No batches to process.
        '''</summary>
        Friend ReadOnly Property NoBatchesToProcess() As String
            Get
                Return ResourceManager.GetString("NoBatchesToProcess", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Operation aborted.
        '''</summary>
        Friend ReadOnly Property OperationAborted() As String
            Get
                Return ResourceManager.GetString("OperationAborted", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Operation completed.
        '''</summary>
        Friend ReadOnly Property OperationCompleted() As String
            Get
                Return ResourceManager.GetString("OperationCompleted", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Please select a backup folder.
        '''</summary>
        Friend ReadOnly Property PleaseSelectABackupFolder() As String
            Get
                Return ResourceManager.GetString("PleaseSelectABackupFolder", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Processing batch {0}.
        '''</summary>
        Friend ReadOnly Property ProcessingBatchX0() As String
            Get
                Return ResourceManager.GetString("ProcessingBatchX0", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Process not performed since the backup folder is read-only, does not exist, and cannot be created.
        '''</summary>
        Friend ReadOnly Property ProcessNotPerformedSinceTheBackupFolderIsR() As String
            Get
                Return ResourceManager.GetString("ProcessNotPerformedSinceTheBackupFolderIsR", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Processing will not occur since Auto Import folder has read-only status or creation failed !.
        '''</summary>
        Friend ReadOnly Property ProcessNotPerformedSinceTheXMLAutoImportFo() As String
            Get
                Return ResourceManager.GetString("ProcessNotPerformedSinceTheXMLAutoImportFo", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Reading batch data.
        '''</summary>
        Friend ReadOnly Property ReadingBatchDataMessage() As String
            Get
                Return ResourceManager.GetString("ReadingBatchDataMessage", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Reading batch definition data.
        '''</summary>
        Friend ReadOnly Property ReadingBatchDefDataMessage() As String
            Get
                Return ResourceManager.GetString("ReadingBatchDefDataMessage", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Saving batch XML.
        '''</summary>
        Friend ReadOnly Property SavingBatchXML() As String
            Get
                Return ResourceManager.GetString("SavingBatchXML", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Splash_kc10() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Splash_kc10", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Splash_kc8() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Splash_kc8", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Splash_kc9() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Splash_kc9", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Started processing batch {0}.
        '''</summary>
        Friend ReadOnly Property StartedProcessingBatchIDX0() As String
            Get
                Return ResourceManager.GetString("StartedProcessingBatchIDX0", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to The backup folder does not exist. Create it? .
        '''</summary>
        Friend ReadOnly Property TheBackupFolderDoesNotExistCreateIt() As String
            Get
                Return ResourceManager.GetString("TheBackupFolderDoesNotExistCreateIt", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to The XML Auto Import folder &apos;{0}&apos; does not exist. Create it?.
        '''</summary>
        Friend ReadOnly Property TheXMLAutoImportFolderX0DoesNotExistCreate() As String
            Get
                Return ResourceManager.GetString("TheXMLAutoImportFolderX0DoesNotExistCreate", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Unable to obtain Index Field name for {0} {1} in the KCN Table. Some field values may not export.
        '''</summary>
        Friend ReadOnly Property UnableToExtractIndexFieldName() As String
            Get
                Return ResourceManager.GetString("UnableToExtractIndexFieldName", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Unable to obtain batch GUID{0}KCN Tables not cleared for item &apos;{1}&apos;{0}{2}{0}Error text: &apos;{1}&apos;.
        '''</summary>
        Friend ReadOnly Property UnableToObtainBatchGUIDKCNSTablesNotCleare() As String
            Get
                Return ResourceManager.GetString("UnableToObtainBatchGUIDKCNSTablesNotCleare", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to UNHANDLED EXCEPTION.
        '''</summary>
        Friend ReadOnly Property UnhandledExcaption() As String
            Get
                Return ResourceManager.GetString("UnhandledExcaption", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Version {0}.{1:00}.{2:00}.
        '''</summary>
        Friend ReadOnly Property VersionX0() As String
            Get
                Return ResourceManager.GetString("VersionX0", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to {0} of {1} items selected.
        '''</summary>
        Friend ReadOnly Property X0OfX1ItemsSelected() As String
            Get
                Return ResourceManager.GetString("X0OfX1ItemsSelected", resourceCulture)
            End Get
        End Property
    End Module
End Namespace
