-- K-DB, the internal job and feature database (SQLite), as pelritoDBaccess's SQL uses it.
-- A data folder gets it with: sqlite3 <DesktopData>/K-DB.sqlite < K-DB.sql
CREATE TABLE tblFeatures (foid TEXT UNIQUE, class TEXT, username TEXT, job TEXT, editted DATETIME, exported INTEGER DEFAULT 0, archive INTEGER DEFAULT 0, user TEXT, attribs BLOB);
CREATE TABLE tblJobs (jobname TEXT, username TEXT, jobstatus TEXT, InitialJobName TEXT, AssignedCount INTEGER, RecievedCount INTEGER, LastUpdated DATETIME);
CREATE TABLE tblUsers (UserName TEXT, UserEmail TEXT, UserFolder TEXT, UserActive INTEGER);
