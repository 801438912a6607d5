-- Schema of the drawings database (DWG_Search.mdb), read and written by DWG Indexer and DWG Search.
CREATE TABLE tbFiles (
    FileID INTEGER PRIMARY KEY AUTOINCREMENT,
    FilePath TEXT,
    FileName TEXT,
    DateModified DATETIME,
    Message TEXT
);
CREATE TABLE tbBlockDefinitions (FileID INTEGER, Name TEXT);
CREATE TABLE tbBlockReferences (FileID INTEGER, EffectiveName TEXT);
CREATE TABLE tbTextItems (FileID INTEGER, TextInModelSpace TEXT, TextInPaperSpace TEXT, TextInBlocks TEXT);
CREATE TABLE tbLayers (FileID INTEGER);
