-- Stand-in schema of the capture system's catalog: the tables and columns that the program's SQL names.
-- The batch tables (Batch and below) also make up a per-batch database.
CREATE TABLE Processes (ProcessID INTEGER PRIMARY KEY, Name TEXT, DisplayOrder INTEGER, AdminID INTEGER, WorkflowAgent INTEGER);
CREATE TABLE BatchCatalog (ExternalBatchID INTEGER PRIMARY KEY, BatchName TEXT, ProcessID INTEGER, State INTEGER, ClassName TEXT, BatchGUID TEXT);
CREATE TABLE BatchCatCustomStringStorage (ExternalBatchID INTEGER);
CREATE TABLE xLock (Type TEXT, Name TEXT);
CREATE TABLE AutoNumber (Type INTEGER, BatchID INTEGER);
CREATE TABLE AcisRTransfer (TID TEXT);
CREATE TABLE AcisCTransfer (TID TEXT);
CREATE TABLE Batch (BatchID INTEGER PRIMARY KEY, Name TEXT, Description TEXT, Priority INTEGER, BatchDefID INTEGER, ImageDir TEXT);
CREATE TABLE BatchDef (BatchDefID INTEGER PRIMARY KEY, Name TEXT, ReleaseOriginalFileNames INTEGER);
CREATE TABLE UserFldDef (UserFldDefID INTEGER PRIMARY KEY, Name TEXT, DisplayOrder INTEGER);
CREATE TABLE UserField (UserFieldID INTEGER, BatchID INTEGER, UserFldDefID INTEGER, [Value] TEXT);
CREATE TABLE UserFieldLong (UserFieldID INTEGER, BatchID INTEGER, ValueExt TEXT);
CREATE TABLE FolderDef (FolderDefID INTEGER PRIMARY KEY, Name TEXT);
CREATE TABLE BatchFolder (FolderID INTEGER, BatchID INTEGER, FolderDefID INTEGER, ParentFolderID INTEGER, OrderNumber INTEGER);
CREATE TABLE FormDef (FormDefID INTEGER PRIMARY KEY, Name TEXT);
CREATE TABLE BatchDocument (DocID INTEGER, BatchID INTEGER, FormDefID INTEGER, FolderID INTEGER, Released INTEGER, OrderNumber INTEGER);
CREATE TABLE BatchPage (PageID INTEGER, BatchID INTEGER, DocID INTEGER, Extension TEXT, OriginalFileName TEXT, OrderNumber INTEGER);
CREATE TABLE TableDef (TableDefID INTEGER PRIMARY KEY, Name TEXT);
CREATE TABLE IndexField (IndexFieldID INTEGER PRIMARY KEY, Name TEXT, TableDefID INTEGER, DisplayOrder INTEGER);
CREATE TABLE BatchField (BatchFieldID INTEGER, BatchID INTEGER, IndexFieldID INTEGER, [Value] TEXT, RowNumber INTEGER, FolderID INTEGER, DocID INTEGER);
CREATE TABLE BatchFieldLong (BatchFieldID INTEGER, BatchID INTEGER, ValueExt TEXT);
