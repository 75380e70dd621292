-- The structure database that the script editor's "Create From Stucture DB" reads:
-- <program folder>\Structure DB\StructureDB.mdb. Under the Jet stand-in it is a SQLite database:
--   sqlite3 "Structure DB/StructureDB.mdb" < "Structure DB/StructureDB.sql"
-- SQL run before any table change, in ScriptName order.
Create Table PreScriptMaster(ScriptName text);
-- Each table with the column list that Create Table gives it, and the release (minor version) that
-- brought it.
Create Table TablesMaster(TableName text, Parameter1 text, version int);
-- Each field that Alter Table adds, in SrNo order, and the release that brought it.
Create Table FieldsMaster(SrNo int, TableName text, FieldName text, FieldDataType text, version int);
-- SQL run after the table changes, in ScriptName order, and the files that the release copies.
Create Table PostScriptMaster(ScriptName text, SourcePath text, DestinationPath text);
