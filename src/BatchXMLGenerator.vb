' Reads one batch's records from the database into module-level lists, builds an ImportSession XML
' document from them and saves it to a file. GenerateBatchXML drives the process: it reads the
' batch and batch-class rows, fills every list through the Read methods, and then calls the Get
' builders, which filter those lists by folder or document ID and nest the results.
' GetFoldersElement recurses down the folder tree and calls GetDocumentsElement, which calls
' GetIndexFields, GetTableFields and GetPagesElement for each document. Every query filters on
' CurrentBatchID, and every builder creates nodes from oXMLDoc, so the batch ID must be set before
' the call and the lists must be filled before any builder runs. An ID of zero means "no folder"
' or "no document", which places an item one level higher in the output.
Option Explicit On

Imports Kofax.IKfxDb
Imports System.IO
Imports System.Xml
Imports System.ComponentModel

Module BatchXMLGenerator

#Region "Private Types"
    ''' <summary>
    ''' One BatchPage row; a DocID of 0 means the page belongs to no document and is written as a
    ''' loose page under the batch.
    ''' </summary>
    Private Structure XPPage
        Dim PageID As Long
        Dim Extension As String
        Dim OriginalFileName As String
        Dim DocID As Long
    End Structure

    ''' <summary>
    ''' One BatchDocument row; a FolderID of 0 places the document directly under the batch instead
    ''' of inside a folder.
    ''' </summary>
    Private Structure XPDocument
        Dim DocumentID As Long
        Dim FormTypeName As String
        Dim FolderID As Long
    End Structure

    ''' <summary>
    ''' One BatchFolder row; a ParentFolderID of 0 marks a top-level folder.
    ''' </summary>
    Private Structure XPFolder
        Dim FolderID As Long
        Dim ParentFolderID As Long
        Dim FolderClassName As String
    End Structure

    Private Structure DocumentElementClass
        Dim DocumentID As Long
        Dim FormTypeName As String
    End Structure

    ''' <summary>
    ''' Holds the name and ID that GetFoldersElement collects for each child of one parent before it
    ''' builds their elements.
    ''' </summary>
    Private Structure FolderElementClass
        Dim FolderID As Long
        Dim FolderClassName As String
    End Structure

    ''' <summary>
    ''' One non-table field value; a DocumentID or FolderID of 0 means the value is not attached at
    ''' that level.
    ''' </summary>
    Private Structure XPIndexField
        Dim DocumentID As Long
        Dim FolderID As Long
        Dim TableDefID As Long
        Dim Name As String
        Dim Value As String
    End Structure

    ''' <summary>
    ''' One cell of a table; consecutive cells with the same TableName and RowNumber end up in the
    ''' same TableRow element.
    ''' </summary>
    Private Structure XPTableField
        Dim TableName As String
        Dim FieldName As String
        Dim FieldValue As String
        Dim RowNumber As Long
        Dim FolderID As Long
        Dim DocID As Long
    End Structure
#End Region

    ''' <summary>
    ''' Batch being exported; every query filters on it, and GetPageFileName puts its hexadecimal
    ''' form into each page path.
    ''' </summary>
    Public CurrentBatchID As Long = 0
    ''' <summary>
    ''' Document under construction; it is replaced at the start of GenerateBatchXML and set to
    ''' Nothing after saving, so the builders only work during that call.
    ''' </summary>
    Public oXMLDoc As XmlDocument = Nothing
    ''' <summary>
    ''' Running counts shown by UpdateStatus; GenerateBatchXML resets both to zero at the start.
    ''' </summary>
    Private iDocumentCount As Long
    Private iPageCount As Long
    ''' <summary>
    ''' Set from the batch class in GenerateBatchXML and read by GetPagesElement to decide whether
    ''' OriginalFileName attributes are written.
    ''' </summary>
    Private bReleaseOriginalFileName As Boolean = False

    ''' <summary>
    ''' Filled by the Read methods, each of which clears its list first so rows from an earlier
    ''' batch are not carried over.
    ''' </summary>
    Private Pages As New List(Of XPPage)
    Private TableFields As New List(Of XPTableField)
    Private IndexFields As New List(Of XPIndexField)
    Private Documents As New List(Of XPDocument)
    Private Folders As New List(Of XPFolder)

    ''' <summary>
    ''' Reports -1 as the percentage through the form's background worker, together with text built
    ''' from the two running counts.
    ''' </summary>
    Private Sub UpdateStatus()
        MainForm.BackgroundWorker1.ReportProgress(-1, String.Format("Exporting Document {0}, Page {1}", iDocumentCount, iPageCount))
    End Sub

    ''' <summary>
    ''' Output shape is ImportSession &gt; Batches &gt; Batch, with BatchFields, Folders, Documents
    ''' and Pages under the batch, each added only when it has children.
    ''' </summary>
    Public Sub GenerateBatchXML(ByRef DBConn As IKfxConnection, ByVal BatchXMLFileName As String)

        Using mTrace As New DisposableTrace
            iDocumentCount = 0
            iPageCount = 0

            'Create the batch XML document
            oXMLDoc = New XmlDocument()
            'Create the root element (ImportSession)
            Dim oRootElement As XmlElement = oXMLDoc.CreateElement("ImportSession")
            'Append the root element to the document
            oXMLDoc.AppendChild(oRootElement)
            ' Credentials go on the root element only when bSpecifyCredentials is set, using
            ' sUserName and sPassword.
            If bSpecifyCredentials Then
                oRootElement.SetAttribute("UserID", sUserName)
                oRootElement.SetAttribute("Password", sPassword)
            End If

            'Create the Batches element (subroot)
            Dim oBatchesElement As XmlElement = oXMLDoc.CreateElement("Batches")
            'Append the subroot element to the document
            oRootElement.AppendChild(oBatchesElement)

            'Create the Batch element
            Dim oBatchElement As XmlElement = oXMLDoc.CreateElement("Batch")
            oBatchesElement.AppendChild(oBatchElement)

            'Read the database for the current batch (CurrentBatchID)
            DisposableTrace.WriteEntry(My.Resources.ReadingBatchDataMessage)
            ' Taken from the Batch row and used to select the BatchDef row below; if it cannot be
            ' parsed, the exception is logged and rethrown.
            Dim iBatchDefID As Long = 0
            'Open Batch Recordset
            Dim DBR As IKfxDataReader = DBConn.GetDataReader _
                ("SELECT Name, Description, Priority, BatchDefID FROM Batch WHERE BatchID=" & CurrentBatchID & ";")
            ' Each attribute is set in its own Try, so a failed read leaves that attribute with an
            ' empty value instead of stopping the export; only the BatchDefID read is fatal.
            Try
                'Set "Name" attribute
                Try
                    ' Concatenating with "" turns a null field value into an empty string before
                    ' it is set.
                    oBatchElement.SetAttribute("Name", "" & DBR.GetFieldValue(0))
                Catch ex As Exception
                    oBatchElement.SetAttribute("Name", Nothing)
                End Try
                Try
                    'Set "Description" attribute
                    oBatchElement.SetAttribute("Description", DBR.GetFieldValue(1))
                Catch ex As Exception
                    oBatchElement.SetAttribute("Description", Nothing)
                End Try
                'Set "Priority" attribute
                Try
                    oBatchElement.SetAttribute("Priority", DBR.GetFieldValue(2))
                Catch ex As Exception
                    oBatchElement.SetAttribute("Priority", Nothing)
                End Try
                'Set iBatchDefID
                iBatchDefID = Long.Parse(DBR.GetFieldValue(3).ToString)

            Catch ex As Exception
                ' Logged and rethrown; the Finally block still closes the reader on both paths.
                DisposableTrace.WriteEntry("Exception: " & ex.Message)
                Throw
            Finally
                'Close Batch Recordset
                DBR.CloseReader()
            End Try
            DBR = Nothing

            DisposableTrace.WriteEntry(My.Resources.ReadingBatchDefDataMessage)
            ' Reset before the query so a flag from an earlier batch cannot survive a failed read.
            bReleaseOriginalFileName = False
            DBR = DBConn.GetDataReader("SELECT Name, ReleaseOriginalFileNames FROM BatchDef WHERE BatchDefID=" & iBatchDefID & ";")
            Try
                'Set "BatchClassName" attribute
                oBatchElement.SetAttribute("BatchClassName", CType(DBR.GetFieldValue(0), String))
                bReleaseOriginalFileName = False

                'Determine if OriginalFileName should be released
                Dim lTemp As Long = 0
                ' The column may hold a number or boolean text: any nonzero integer means true, so
                ' "1" or "-1" gives True and "0" gives False; otherwise text such as "True" is
                ' parsed straight into the flag by the ElseIf.
                If Long.TryParse("" & DBR.GetFieldValue(1), lTemp) Then
                    If Not lTemp = 0 Then
                        bReleaseOriginalFileName = True
                    End If
                ElseIf Boolean.TryParse("" & DBR.GetFieldValue(1), bReleaseOriginalFileName) Then
                Else
                    ' Reached for any text that is neither an integer nor a boolean, including a
                    ' null field, which becomes "" through the concatenation.
                    bReleaseOriginalFileName = False
                End If


            Catch ex As Exception
                DisposableTrace.WriteEntry("Exception: " & ex.Message)
                Throw
            Finally
                DBR.CloseReader()
            End Try
            DBR = Nothing

            'Get all batch level IndexFields
            ReadIndexFields(DBConn)
            'Get all batch level TableRows
            ReadTableFields(DBConn)

            ' All lists must be filled before the builders below run, because the builders only
            ' read these lists; ReadIndexFields and ReadTableFields are also needed by the folder
            ' and document builders.
            ReadFolders(DBConn)
            ReadDocuments(DBConn)
            ReadPages(DBConn)

            'Write all UserFields at the proper level
            DisposableTrace.WriteEntry(My.Resources.GeneratingBatchFieldsXML)
            ' Batch-level field values are read straight from the database here, not from the
            ' IndexFields list.
            Dim OEIndices As XmlElement = GetBatchIndexFields(DBConn)
            If OEIndices.ChildNodes.Count > 0 Then
                oBatchElement.AppendChild(OEIndices)
            End If
            'Write the Folder List
            DisposableTrace.WriteEntry(My.Resources.GeneratingBatchFoldersXML)
            ' With the default FolderID of 0, only top-level folders are returned; nested folders
            ' are added by recursion.
            Dim FList As XmlElement = GetFoldersElement()
            If FList.ChildNodes.Count > 0 Then
                oBatchElement.AppendChild(FList)
            End If

            DisposableTrace.WriteEntry(My.Resources.GeneratingBatchDocumentsXML)
            'Write the Document List
            Dim DList As XmlElement = GetDocumentsElement()
            ' The default FolderID of 0 selects documents that belong to no folder.
            If DList.ChildNodes.Count > 0 Then
                oBatchElement.AppendChild(DList)
            End If
            'Write the Page List
            DisposableTrace.WriteEntry(My.Resources.GeneratingLoosePagesXML)
            ' The default DocumentID of 0 selects pages with a DocID of 0, that is, pages in no
            ' document.
            Dim PList As XmlElement = GetPagesElement()
            If PList.ChildNodes.Count > 0 Then
                oBatchElement.AppendChild(PList)
            End If

            DisposableTrace.WriteEntry(My.Resources.SavingBatchXML)
            Try
                ' The Finally block clears oXMLDoc whether or not the save succeeds.
                oXMLDoc.Save(BatchXMLFileName)
            Catch ex As Exception
                DisposableTrace.WriteEntry("Exception: " & ex.Message)
                Throw
            Finally
                oXMLDoc = Nothing
            End Try

        End Using

    End Sub
    ''' <summary>
    ''' Builds sBackupToFolder\&lt;8-digit hex batch
    ''' ID&gt;\&lt;bucket&gt;\&lt;PageID&gt;.&lt;ext&gt;, where the bucket is the next multiple of
    ''' 200 above the PageID. Example: batch 26 gives "0000001A"; PageID 457 gives 457 + 200 - 57 =
    ''' 600; PageID 400 also gives 600, because an exact multiple goes into the following bucket. An
    ''' empty extension becomes ".TIF".
    ''' </summary>
    Private Function GetPageFileName(ByVal PageID As Long, ByVal ext As String) As String

        Using mTrace As New DisposableTrace
            Dim sTemp As String

            sTemp = IO.Path.Combine(sBackupToFolder, CurrentBatchID.ToString("X").PadLeft(8, "0"c))
            sTemp = IO.Path.Combine(sTemp, CStr(PageID + 200 - (PageID Mod 200)))
            sTemp = IO.Path.Combine(sTemp, "" & PageID)

            If ext.Length > 0 Then
                sTemp = sTemp & "." & ext
            Else
                sTemp = sTemp & ".TIF"
            End If

            Return sTemp
        End Using
    End Function

    ''' <summary>
    ''' Reads every page of the batch, ordered by DocID and then OrderNumber, so GetPagesElement
    ''' emits each document's pages in their stored order. Only a failure to parse PageID stops the
    ''' read; the other columns fall back to their reset values.
    ''' </summary>
    Private Sub ReadPages(ByRef DBConn As IKfxConnection)

        Using mTrace As New DisposableTrace
            Dim Page As XPPage

            'Clear the Pages structure array
            Pages.Clear()
            Dim DBR As IKfxDataReader = DBConn.GetDataReader _
                ("SELECT BatchPage.PageID, BatchPage.Extension, BatchPage.OriginalFileName, BatchPage.DocID FROM BatchPage WHERE (BatchPage.BatchID=" & CurrentBatchID & ") " & _
                 "ORDER BY BatchPage.DocID, BatchPage.OrderNumber;")
            Try
                Do Until DBR.IsEOF() 'reads each Page row in the database
                    ' Assigning Nothing resets every field of the structure; the lines after it
                    ' set the defaults explicitly.
                    Page = Nothing
                    Page.Extension = Nothing
                    Page.OriginalFileName = Nothing
                    Page.DocID = 0

                    'Add the Page entry to the batch
                    Page.PageID = Long.Parse(DBR.GetFieldValue(0).ToString)
                    Try
                        Page.Extension = DBR.GetFieldValue(1).ToString()
                    Catch
                    End Try

                    Try
                        Page.OriginalFileName = DBR.GetFieldValue(2).ToString()
                    Catch
                    End Try

                    ' If DocID is null or cannot be parsed, it stays 0 and the page is written as
                    ' a loose page.
                    Try
                        Page.DocID = Long.Parse(DBR.GetFieldValue(3).ToString)
                    Catch
                    End Try

                    Pages.Add(Page)

                    'Move to next row
                    DBR.MoveNextRow()
                Loop
            Catch ex As Exception
                DisposableTrace.WriteEntry(ex.Message)
                Throw
            Finally
                'Close Recordset
                DBR.CloseReader()
            End Try
            DBR = Nothing
        End Using

    End Sub

    ''' <summary>
    ''' Scans the whole Pages list and keeps the entries whose DocID equals DocumentID, so 0 selects
    ''' loose pages. Pages of documents that are not in the Documents list are never written,
    ''' because this is only called with listed document IDs or 0.
    ''' </summary>
    Private Function GetPagesElement(Optional ByVal DocumentID As Long = 0) As XmlElement
        Using mTrace As New DisposableTrace
            Dim PagesElement As XmlElement = oXMLDoc.CreateElement("Pages")

            For Each Page As XPPage In Pages

                If Page.DocID = DocumentID Then
                    Dim Element As XmlElement = oXMLDoc.CreateElement("Page")
                    ' Concatenating with "" ensures GetPageFileName always receives a string, so
                    ' its Length check is reached.
                    Element.SetAttribute("ImportFileName", GetPageFileName(Page.PageID, "" & Page.Extension))
                    If bReleaseOriginalFileName Then

                        ' OriginalFileName is written only when the batch class releases original
                        ' names and the stored name is non-empty. The page's stored extension is
                        ' appended to it, or ".TIF" when it has none.
                        If Not ("" & Page.OriginalFileName).Length = 0 Then
                            Dim sOrigFileName As String = "" & Page.OriginalFileName
                            If ("" & Page.Extension).Length > 0 Then
                                sOrigFileName = sOrigFileName & "." & Page.Extension
                            Else
                                sOrigFileName = sOrigFileName & ".TIF"
                            End If
                            Element.SetAttribute("OriginalFileName", sOrigFileName)
                        End If

                    End If

                    PagesElement.AppendChild(Element)
                End If
            Next
            Return PagesElement
        End Using
    End Function


    ''' <summary>
    ''' Loads every table cell of the batch. The order TableDefID, RowNumber, DisplayOrder is what
    ''' GetTableFields relies on to group the cells of one table and one row together. The LEFT JOIN
    ''' adds ValueExt from BatchFieldLong when a long-value row exists, and it is appended to the
    ''' Value column.
    ''' </summary>
    Private Sub ReadTableFields(ByRef DBConn As IKfxConnection)
        Using mTrace As New DisposableTrace
            'Clear the structure array
            TableFields.Clear()

            Dim DBR As IKfxDataReader = DBConn.GetDataReader _
                ("SELECT TableDef.Name, IndexField.Name AS FieldName, BatchField." & DBConn.FormatterHelper.FormatColumnName("Value") & _
                 ", BatchField.RowNumber,BatchField.FolderID, " & _
                 " BatchField.DocID,BatchFieldLong.ValueExt FROM TableDef INNER JOIN ((BatchField INNER JOIN IndexField ON BatchField.IndexFieldID = IndexField.IndexFieldID) " & _
                 "LEFT JOIN BatchFieldLong ON (BatchField.BatchFieldID = BatchFieldLong.BatchFieldID) AND (BatchField.BatchID = BatchFieldLong.BatchID)) ON " & _
                  "TableDef.TableDefID = IndexField.TableDefID WHERE (BatchField.BatchID = " & CurrentBatchID & ") " & _
                            "ORDER BY IndexField.TableDefID, BatchField.RowNumber, IndexField.DisplayOrder;")
            Try
                Do Until DBR.IsEOF() 'reads each Table Row from the database for the current batch
                    Dim Field As XPTableField = Nothing
                    Field.TableName = ""
                    Field.FieldName = ""
                    Field.FieldValue = ""
                    Field.RowNumber = 0
                    Field.FolderID = 0
                    Field.DocID = 0

                    'Add the Table Field entry to the list
                    Field.TableName = DBR.GetFieldValue(0).ToString
                    Field.FieldName = DBR.GetFieldValue(1).ToString
                    ' RowNumber is outside any Try, so a value that cannot be parsed aborts the
                    ' whole read.
                    Field.RowNumber = Long.Parse(DBR.GetFieldValue(3).ToString)

                    ' If the value cannot be read, FieldValue stays ""; if only ValueExt fails,
                    ' the base value is kept.
                    Try
                        Field.FieldValue = DBR.GetFieldValue(2).ToString
                        Try
                            Field.FieldValue = Field.FieldValue & DBR.GetFieldValue(6).ToString
                        Catch

                        End Try

                    Catch ex As Exception
                        'eat it
                    End Try

                    ' A null or unparsable FolderID or DocID becomes 0, meaning the cell is not
                    ' tied to that level.
                    Try
                        Field.FolderID = Long.Parse(DBR.GetFieldValue(4).ToString)
                    Catch
                        Field.FolderID = 0
                    End Try


                    Try
                        Field.DocID = Long.Parse(DBR.GetFieldValue(5).ToString)
                    Catch
                        Field.DocID = 0
                    End Try

                    TableFields.Add(Field)


                    'Move to next row
                    DBR.MoveNextRow()
                Loop
            Catch ex As Exception
                DisposableTrace.WriteEntry("Exception: " & ex.Message)
                Throw
            Finally
                'Close Recordset
                DBR.CloseReader()
            End Try
            DBR = Nothing

        End Using
    End Sub

    ''' <summary>
    ''' Groups the matching cells into Tables &gt; Table &gt; TableRows &gt; TableRow &gt;
    ''' IndexFields &gt; IndexField. A new Table starts whenever the table name changes from the
    ''' previous matching cell, and a new TableRow starts whenever the row number changes. Example:
    ''' cells (T1, row 1, A), (T1, row 1, B), (T1, row 2, A) produce one Table with two TableRows,
    ''' the first holding two IndexFields. This depends on the list order set by ReadTableFields.
    ''' </summary>
    Private Function GetTableFields(Optional ByVal FolderID As Long = 0, Optional ByVal DocumentID As Long = 0) As XmlElement
        Using mTrace As New DisposableTrace
            Dim tElement As XmlElement = oXMLDoc.CreateElement("Tables")
            Dim tTableElement As XmlElement = Nothing
            Dim tRowsElement As XmlElement = Nothing
            Dim tRowElement As XmlElement = Nothing
            Dim tIndexElement As XmlElement = Nothing
            Dim sTableName As String = ""
            Dim lRowNum As Long = -1

            For Each trow As XPTableField In TableFields
                ' Both IDs must match exactly, so a document call (0, docID) only picks cells
                ' whose FolderID is 0, and a folder call only picks cells whose DocID is 0.
                If trow.FolderID = FolderID And trow.DocID = DocumentID Then
                    DisposableTrace.WriteEntry("FolderID / DocID equivalent")
                    If Not trow.TableName = sTableName Then
                        DisposableTrace.WriteEntry("New Table")
                        'we found a new table
                        tTableElement = oXMLDoc.CreateElement("Table")
                        tRowsElement = oXMLDoc.CreateElement("TableRows")
                        tElement.AppendChild(tTableElement)
                        tTableElement.AppendChild(tRowsElement)
                        sTableName = trow.TableName
                        ' Resetting to -1 makes the first matching cell of each table open a new
                        ' row, even if its row number equals the last row of the previous table.
                        lRowNum = -1
                        tTableElement.SetAttribute("Name", sTableName)
                    End If

                    If trow.RowNumber <> lRowNum Then
                        DisposableTrace.WriteEntry("New Row")
                        'we found a new row
                        tRowElement = oXMLDoc.CreateElement("TableRow")
                        tRowsElement.AppendChild(tRowElement)
                        tIndexElement = oXMLDoc.CreateElement("IndexFields")
                        tRowElement.AppendChild(tIndexElement)
                        lRowNum = trow.RowNumber
                    End If

                    Dim RowFieldEle As XmlElement = oXMLDoc.CreateElement("IndexField")
                    RowFieldEle.SetAttribute("Name", trow.FieldName)
                    RowFieldEle.SetAttribute("Value", trow.FieldValue)

                    tIndexElement.AppendChild(RowFieldEle)
                End If
            Next
            DisposableTrace.WriteEntry("Table XML: " & tElement.OuterXml)

            Return tElement
        End Using

    End Function

    ''' <summary>
    ''' Loads only non-table fields (TableDefID Is Null), ordered by DisplayOrder, with Value
    ''' followed by any ValueExt from the long-value table. A failure to read the field name is
    ''' logged and rethrown as an ApplicationException; failures on the other columns fall back to
    ''' "" or 0.
    ''' </summary>
    Private Sub ReadIndexFields(ByRef DBConn As IKfxConnection)

        Using mtrace As New DisposableTrace
            Dim tempStr As String

            'Clear the structure array
            IndexFields.Clear()

            Dim strSQL = "" & _
                "SELECT BatchField." & DBConn.FormatterHelper.FormatColumnName("Value") & ", IndexField.Name, BatchFieldLong.ValueExt, BatchField.DocID, BatchField.FolderID " & _
                "FROM (BatchField INNER JOIN IndexField ON BatchField.IndexFieldID = IndexField.IndexFieldID) LEFT JOIN BatchFieldLong ON BatchField.BatchFieldID = BatchFieldLong.BatchFieldID AND (BatchFieldLong.BatchID =BatchField.BatchID) " & _
                "WHERE (BatchField.BatchID=" & CurrentBatchID & ") AND (IndexField.TableDefID Is Null) " & _
                "ORDER BY IndexField.DisplayOrder;"

            Dim DBR As IKfxDataReader = DBConn.GetDataReader(strSQL)
            Try
                Do Until DBR.IsEOF() 'Add all index fields to the structure array
                    Dim Field As XPIndexField = Nothing
                    Field.DocumentID = 0
                    Field.FolderID = 0
                    Field.TableDefID = 0
                    Field.Name = ""
                    Field.Value = ""
                    Try
                        Field.Name = DBR.GetFieldValue(1).ToString
                        Try
                            tempStr = DBR.GetFieldValue(0).ToString()
                            Try
                                tempStr = tempStr & DBR.GetFieldValue(2).ToString
                            Catch

                            End Try
                            Field.Value = tempStr
                        Catch
                            'empty value, leave as is and continue
                            Field.Value = ""
                        End Try

                        Try
                            Field.DocumentID = Long.Parse(DBR.GetFieldValue(3).ToString())
                        Catch
                            Field.DocumentID = 0
                        End Try

                        Try
                            Field.FolderID = Long.Parse(DBR.GetFieldValue(4).ToString())
                        Catch
                            Field.FolderID = 0
                        End Try

                        IndexFields.Add(Field)
                    Catch ex As Exception
                        DisposableTrace.WriteEntry(My.Resources.UnableToExtractIndexFieldName)
                        DisposableTrace.WriteEntry("Exception: " & ex.Message)
                        Throw New ApplicationException(My.Resources.UnableToExtractIndexFieldName, ex)
                    Finally
                        ' Advancing in the Finally block moves the reader forward on every path,
                        ' including the one that rethrows.
                        DBR.MoveNextRow()
                    End Try
                Loop
            Catch
                Throw
            Finally
                'Close Recordset
                DBR.CloseReader()
            End Try
            DBR = Nothing
        End Using
    End Sub

    ''' <summary>
    ''' Selects an entry when DocumentID is nonzero and equal to the entry's DocumentID, or when
    ''' FolderID is nonzero and equal to the entry's FolderID. Example: (0, 12) picks every field
    ''' with DocumentID 12 whatever its FolderID. A call with both IDs 0 always returns an empty
    ''' element, so batch-level values are produced by GetBatchIndexFields instead.
    ''' </summary>
    Private Function GetIndexFields(Optional ByVal FolderID As Long = 0, Optional ByVal DocumentID As Long = 0) As XmlElement

        Using mtrace As New DisposableTrace
            Dim OEIndices As XmlElement = oXMLDoc.CreateElement("IndexFields")
            Dim OEIndex As XmlElement

            For Each item As XPIndexField In IndexFields
                If ((DocumentID <> 0) And item.DocumentID = DocumentID) Or _
                    ((FolderID <> 0) And item.FolderID = FolderID) Then
                    OEIndex = oXMLDoc.CreateElement("IndexField")
                    OEIndex.SetAttribute("Name", item.Name)
                    OEIndex.SetAttribute("Value", item.Value)
                    OEIndices.AppendChild(OEIndex)
                End If
            Next

            Return OEIndices
        End Using

    End Function

    ''' <summary>
    ''' Reads the batch's documents in OrderNumber order; the LEFT JOIN keeps documents that have no
    ''' matching FormDef row. When bUnreleasedOnly is set, only rows with Released=0 are read. A
    ''' null or unparsable FolderID becomes 0, which makes the document top-level.
    ''' </summary>
    Public Sub ReadDocuments(ByRef DBConn As IKfxConnection)

        Using mtrace As New DisposableTrace
            Dim oDoc As XPDocument
            'Clear the structure array

            Documents.Clear()

            'Open Batch Recordset
            Dim DBR As IKfxDataReader = DBConn.GetDataReader("SELECT BatchDocument.DocID, FormDef.Name, BatchDocument.FolderID FROM BatchDocument LEFT JOIN FormDef ON BatchDocument.FormDefID = FormDef.FormDefID " & _
                                                               "WHERE (BatchDocument.BatchID=" & CurrentBatchID & ")" & (IIf(bUnreleasedOnly, " AND (BatchDocument.Released=0) ", " ")) & _
                         "ORDER BY BatchDocument.OrderNumber;")

            Try
                Do Until DBR.IsEOF()

                    oDoc = Nothing

                    oDoc.DocumentID = Long.Parse(DBR.GetFieldValue(0).ToString)
                    oDoc.FormTypeName = DBR.GetFieldValue(1).ToString

                    Try
                        oDoc.FolderID = Long.Parse(DBR.GetFieldValue(2).ToString)
                    Catch ex As Exception
                        oDoc.FolderID = 0
                    End Try

                    Documents.Add(oDoc)

                    DBR.MoveNextRow()
                Loop
            Catch ex As Exception
                DisposableTrace.WriteEntry("Exception: " & ex.Message)
                Throw
            Finally
                'Close Recordset
                DBR.CloseReader()
            End Try
            DBR = Nothing
        End Using
    End Sub


    ''' <summary>
    ''' Builds one Document per list entry whose FolderID matches, so 0 selects documents in no
    ''' folder. Inside each one, IndexFields, Tables and Pages are appended in that order, each only
    ''' when it has children, and FormTypeName is omitted when empty.
    ''' </summary>
    Private Function GetDocumentsElement(Optional ByVal FolderID As Long = 0) As XmlElement

        Using mTrace As New DisposableTrace
            Dim DocumentsElement As XmlElement = oXMLDoc.CreateElement("Documents")

            For Each doc As XPDocument In Documents
                If doc.FolderID = FolderID Then
                    Dim Element As XmlElement = oXMLDoc.CreateElement("Document")
                    If Not (doc.FormTypeName = "") Then
                        Element.SetAttribute("FormTypeName", doc.FormTypeName)
                    End If

                    Dim DocIndex As XmlElement = GetIndexFields(0, doc.DocumentID)
                    If DocIndex.ChildNodes.Count > 0 Then
                        Element.AppendChild(DocIndex)
                    End If

                    Dim DocTable As XmlElement = GetTableFields(0, doc.DocumentID)
                    If DocTable.ChildNodes.Count > 0 Then
                        Element.AppendChild(DocTable)
                    End If


                    Dim dpages As XmlElement = GetPagesElement(doc.DocumentID)
                    If dpages.ChildNodes.Count > 0 Then
                        Element.AppendChild(dpages)
                    End If

                    DocumentsElement.AppendChild(Element)
                End If
            Next
            Return DocumentsElement
        End Using
    End Function


    ''' <summary>
    ''' Reads folders in OrderNumber and then FolderID order; the INNER JOIN drops folders without a
    ''' matching FolderDef row. oFolder is a structure, so Add stores a copy, and its fields are
    ''' reset on each pass before the row is read.
    ''' </summary>
    Private Sub ReadFolders(ByRef DBConn As IKfxConnection)
        Using mtrace As New DisposableTrace
            Dim oFolder As XPFolder

            Folders.Clear()

            'Open Batch Recordset
            Dim DBR As IKfxDataReader = DBConn.GetDataReader _
                ("SELECT BatchFolder.FolderID, FolderDef.Name, BatchFolder.ParentFolderID FROM BatchFolder INNER JOIN FolderDef ON BatchFolder.FolderDefID = FolderDef.FolderDefID " & _
                "WHERE (BatchFolder.BatchID=" & CurrentBatchID & ") ORDER BY BatchFolder.OrderNumber, BatchFolder.FolderID;")
            Try
                Do Until DBR.IsEOF()

                    oFolder.FolderID = 0
                    oFolder.ParentFolderID = 0
                    oFolder.FolderClassName = Nothing
                    oFolder.FolderClassName = CType(DBR.GetFieldValue(1), String)
                    oFolder.FolderID = Long.Parse(DBR.GetFieldValue(0).ToString)
                    ' A parent that is Nothing or blank leaves ParentFolderID at 0, so the folder
                    ' is treated as top-level.
                    If Not (DBR.GetFieldValue(2) Is Nothing) Then

                        'Folder has a parent folder
                        If Not DBR.GetFieldValue(2).ToString.Trim = "" Then
                            oFolder.ParentFolderID = Long.Parse(DBR.GetFieldValue(2).ToString.Trim)
                        End If

                    End If

                    Folders.Add(oFolder)

                    DBR.MoveNextRow()
                Loop
            Catch ex As Exception
                DisposableTrace.WriteEntry("Exception: " & ex.Message)
                Throw
            Finally
                'Close Recordset
                DBR.CloseReader()
            End Try
            DBR = Nothing
        End Using
    End Sub
    ''' <summary>
    ''' Recursively builds the folder tree below FolderID. It first collects the direct children,
    ''' then for each one appends its IndexFields, Tables, nested Folders and Documents, each only
    ''' when it has children. Example: folder A with parent 0 and folder B with parent A give
    ''' Folders &gt; Folder A &gt; Folders &gt; Folder B.
    ''' </summary>
    Private Function GetFoldersElement(Optional ByVal FolderID As Long = 0) As XmlElement
        Using mtrace As New DisposableTrace
            Dim folderXRef As New List(Of FolderElementClass)

            Dim FolderElement As XmlElement = oXMLDoc.CreateElement("Folders")

            For Each Folder As XPFolder In Folders
                If Folder.ParentFolderID = FolderID Then
                    ' Found Folder under Current Root
                    Dim fRef As New FolderElementClass
                    fRef.FolderClassName = Folder.FolderClassName
                    fRef.FolderID = Folder.FolderID
                    folderXRef.Add(fRef)
                End If
            Next

            For Each subFolder As FolderElementClass In folderXRef


                Dim subEle As XmlElement = oXMLDoc.CreateElement("Folder")
                subEle.SetAttribute("FolderClassName", subFolder.FolderClassName)
                FolderElement.AppendChild(subEle)

                Dim DocIndex As XmlElement = GetIndexFields(subFolder.FolderID, 0)
                If DocIndex.ChildNodes.Count > 0 Then
                    subEle.AppendChild(DocIndex)
                End If

                Dim tElement As XmlElement = GetTableFields(subFolder.FolderID, 0)
                If tElement.ChildNodes.Count > 0 Then
                    subEle.AppendChild(tElement)
                End If

                Dim fEle As XmlElement = GetFoldersElement(subFolder.FolderID)
                If fEle.ChildNodes.Count > 0 Then
                    subEle.AppendChild(fEle)
                End If

                Dim docEle As XmlElement = GetDocumentsElement(subFolder.FolderID)
                If docEle.ChildNodes.Count > 0 Then
                    subEle.AppendChild(docEle)
                End If
            Next

            Return FolderElement

        End Using

    End Function

    ''' <summary>
    ''' Builds BatchFields directly from the UserField tables for the current batch, in
    ''' DisplayOrder. Every row produces a BatchField element, even when its value is empty. The
    ''' LEFT OUTER JOIN supplies ValueExt, which is appended only when the base value is not empty.
    ''' </summary>
    Private Function GetBatchIndexFields(ByRef dbConn As IKfxConnection) As XmlElement
        Using mtrace As New DisposableTrace
            Dim oeIndexFields As XmlElement = oXMLDoc.CreateElement("BatchFields")
            Dim sValue As String

            Dim oeIndex As XmlElement

            'Create the Batch Index Fields Section (if any are defined)
            Dim DBR As IKfxDataReader = dbConn.GetDataReader( _
                "SELECT UserFldDef.Name, UserField." & dbConn.FormatterHelper.FormatColumnName("Value") & ", UserFieldLong.ValueExt" & _
                " FROM ((UserFldDef INNER JOIN UserField ON UserFldDef.UserFldDefID = UserField.UserFldDefID)" & _
                " LEFT OUTER JOIN UserFieldLong ON UserField.BatchID = UserFieldLong.BatchID" & _
                " AND UserField.UserFieldID = UserFieldLong.UserFieldID)" & _
                " WHERE (UserField.BatchID =" & CurrentBatchID & ")" & _
                " ORDER BY UserFldDef.DisplayOrder;")
            Try
                Do Until DBR.IsEOF()
                    oeIndex = oXMLDoc.CreateElement("BatchField")
                    oeIndex.SetAttribute("Name", CType(DBR.GetFieldValue(0), String))
                    ' Concatenating with "" turns a null value into "" for this test, so a null
                    ' base value writes Value="" and ignores ValueExt.
                    If ("" & DBR.GetFieldValue(1)) <> "" Then
                        sValue = CType(DBR.GetFieldValue(1), String)
                        Try
                            ' If ValueExt cannot be read or appended, the base value is kept on
                            ' its own.
                            sValue = sValue & DBR.GetFieldValue(2)
                        Catch ex As Exception

                        End Try

                        oeIndex.SetAttribute("Value", sValue)
                    Else
                        oeIndex.SetAttribute("Value", "")
                    End If
                    oeIndexFields.AppendChild(oeIndex)
                    DBR.MoveNextRow()
                Loop
            Catch ex As Exception
                DisposableTrace.WriteEntry("Exception: " & ex.Message)
                Throw
            Finally
                'Close Recordset
                DBR.CloseReader()
            End Try
            DBR = Nothing

            Return oeIndexFields
        End Using

    End Function

End Module
