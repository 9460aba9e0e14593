-- model.khm: the template every new KnowHowDB database is copied from (frmConfigEdit).
-- The build turns this script into model.khm beside the program (sqlite3 -bail model.khm
-- ".read DB/model.sql"); the program reads it through the Jet stand-in (stubs/Jet), for which a
-- .khm/.khd file is a SQLite file.
--
-- Types, chosen so that Mono.Data.Sqlite hands back what the code reads:
--   GUID      -> System.Guid (stored as lowercase text, 8-4-4-4-12)
--   BIT       -> Boolean (Jet Yes/No, stored 1/0)
--   INT       -> Int32 (Jet Long)
--   DATETIME  -> DateTime
--   TEXT(n)   -> String (Jet Text), TEXT -> String (Jet Memo)
-- Every text and GUID column compares without case (COLLATE NOCASE), as Jet does.
-- Columns the readers give a fallback for (NULL -> default in code) have no DEFAULT here;
-- Yes/No columns the SQL filters with "= 0" / "<> 0" / "= @n" default to 0.
-- No row in MSysDatabasePassword: the new database has no database password.

PRAGMA foreign_keys = OFF;

BEGIN TRANSACTION;

-- Key/value settings of the database (GetDBInfo / SetDBInfo).
CREATE TABLE TS_System (
  SystemID     TEXT(255) NOT NULL COLLATE NOCASE PRIMARY KEY,
  SystemValue  TEXT COLLATE NOCASE
);

CREATE TABLE TS_User (
  TS_User_UserID                              GUID NOT NULL COLLATE NOCASE PRIMARY KEY,
  TS_User_UserName                            TEXT(255) COLLATE NOCASE,
  TS_User_UserPassword                        TEXT(255) COLLATE NOCASE,
  TS_User_UserLanguage                        TEXT(50) COLLATE NOCASE,
  TS_User_UserRemarks                         TEXT COLLATE NOCASE,
  TS_User_UserOnline                          BIT DEFAULT 0,
  TS_User_IsSystemUser                        BIT DEFAULT 0,
  TS_User_Design_LunaColors                   BIT,
  TS_User_Design_DockingTabPosition           INT,
  TS_User_Design_LockDocking                  BIT,
  TS_User_Design_TextBelowIcons               BIT,
  TS_User_Design_GuiSurfaceID                 INT,
  TS_User_Design_TabPositionMain              INT,
  TS_User_Design_DockingDesign                INT,
  TS_User_Design_TaskPanelDesign              INT,
  TS_User_Design_CommandBarsLayout            TEXT COLLATE NOCASE,
  TS_User_Design_DockingLayout                TEXT COLLATE NOCASE,
  TS_User_Design_SaveLayoutOnClosing          BIT,
  TS_User_Design_ShowStatusBar                BIT,
  TS_User_Design_ShowTextBelowIcons           BIT,
  TS_User_Design_TaskPanelOnSearchExpanded    INT,
  TS_User_Design_Search_Column_Order          TEXT COLLATE NOCASE,
  TS_User_Design_Search_Column_Width          TEXT COLLATE NOCASE,
  TS_User_Design_MainList_Column_Order        TEXT COLLATE NOCASE,
  TS_User_Design_MainList_Column_Width        TEXT COLLATE NOCASE,
  TS_User_Design_LinkList_Column_Order        TEXT COLLATE NOCASE,
  TS_User_Design_LinkList_Column_Width        TEXT COLLATE NOCASE,
  TS_User_Design_HistList_Column_Order        TEXT COLLATE NOCASE,
  TS_User_Design_HistList_Column_Width        TEXT COLLATE NOCASE,
  TS_User_View_ViewMode                       INT,
  TS_User_View_ControlChars                   BIT,
  TS_User_View_ScaleUnit                      INT,
  TS_User_Option_ShowRecordAfterEnterPressed  BIT,
  TS_User_Option_OpenRecordWithPercent        BIT,
  TS_User_Option_MarkLinks                    BIT,
  TS_User_Search_Increment                    BIT,
  TS_User_Search_OnlyInTitle                  BIT,
  TS_User_Search_OnlyRecords                  BIT,
  TS_User_Search_ShowCategoryPath             BIT,
  TS_User_Search_Combine                      TEXT(10) COLLATE NOCASE,
  -- markFoundWords;sprt;exportPath;sprt;searchInLinks;sprt;indexServiceLocal
  TS_User_Divers_Options                      TEXT COLLATE NOCASE
);
CREATE INDEX IX_TS_User_UserName ON TS_User (TS_User_UserName);

CREATE TABLE TS_UserGroup (
  TS_UserGroup_UserGroupID            GUID NOT NULL COLLATE NOCASE PRIMARY KEY,
  TS_UserGroup_UserGroup              TEXT(255) COLLATE NOCASE,
  TS_UserGroup_Remarks                TEXT COLLATE NOCASE,
  TS_UserGroup_IsSystemGroup          BIT DEFAULT 0,
  TS_UserGroup_IsStandardGroup        BIT DEFAULT 0,
  TS_UserGroup_IsSystemAdministrator  BIT DEFAULT 0,
  TS_UserGroup_IsAllUsers             BIT DEFAULT 0
);

CREATE TABLE TS_UserAndGroup (
  TS_UserAndGroup_UserAndGroupID  GUID NOT NULL COLLATE NOCASE PRIMARY KEY,
  TS_UserAndGroup_UserID          GUID COLLATE NOCASE,
  TS_UserAndGroup_UserGroupID     GUID COLLATE NOCASE
);
CREATE INDEX IX_TS_UserAndGroup_UserID ON TS_UserAndGroup (TS_UserAndGroup_UserID);
CREATE INDEX IX_TS_UserAndGroup_UserGroupID ON TS_UserAndGroup (TS_UserAndGroup_UserGroupID);

-- A user's further databases (read only by the program).
CREATE TABLE TS_UserDatabase (
  TS_UserDatabase_UserDatabaseID            GUID NOT NULL COLLATE NOCASE PRIMARY KEY,
  TS_UserDatabase_UserID                    GUID COLLATE NOCASE,
  TS_UserDatabase_DBName                    TEXT(255) COLLATE NOCASE,
  TS_UserDatabase_DBType                    INT,
  TS_UserDatabase_DBOrder                   INT,
  TS_UserDatabase_DBOverConString           INT,
  TS_UserDatabase_DBConString               TEXT COLLATE NOCASE,
  TS_UserDatabase_DBDataSource              TEXT(255) COLLATE NOCASE,
  TS_UserDatabase_DBPassword                TEXT(255) COLLATE NOCASE,
  TS_UserDatabase_DBSqlUserID               TEXT(255) COLLATE NOCASE,
  TS_UserDatabase_DBSqlInitialCatalog       TEXT(255) COLLATE NOCASE,
  TS_UserDatabase_DBSqlPersistSecurityInfo  BIT
);

-- Menu rights of a user or a group (one of the two IDs is set).
CREATE TABLE TS_MenueAuthorization (
  TS_MenueAuthorization_AuthorizationID  GUID NOT NULL COLLATE NOCASE PRIMARY KEY,
  TS_MenueAuthorization_UserID           GUID COLLATE NOCASE,
  TS_MenueAuthorization_UserGroupID      GUID COLLATE NOCASE,
  TS_MenueAuthorization_MenuID           INT,
  TS_MenueAuthorization_Authorized       BIT DEFAULT 0,
  TS_MenueAuthorization_MenueType        TEXT(10) COLLATE NOCASE
);
CREATE INDEX IX_TS_MenueAuthorization_UserID ON TS_MenueAuthorization (TS_MenueAuthorization_UserID);
CREATE INDEX IX_TS_MenueAuthorization_UserGroupID ON TS_MenueAuthorization (TS_MenueAuthorization_UserGroupID);

-- Every item of the tree: c category, k entry, t template, l link, d desktop, r recycle bin.
-- The program adds the desktop and the recycle bin at the first start (titles from Languages.xml).
CREATE TABLE T_KnowHow (
  T_KnowHow_RecordID               GUID NOT NULL COLLATE NOCASE PRIMARY KEY,
  T_KnowHow_CategoryID             GUID COLLATE NOCASE,
  T_KnowHow_LinkRecordID           GUID COLLATE NOCASE,
  T_KnowHow_RecordType             TEXT(1) COLLATE NOCASE,
  T_KnowHow_FullPath               TEXT COLLATE NOCASE,
  T_KnowHow_Title                  TEXT(255) COLLATE NOCASE,
  T_KnowHow_Divers                 TEXT COLLATE NOCASE,
  T_KnowHow_DiversJustText         TEXT COLLATE NOCASE,
  T_KnowHow_UserID                 GUID COLLATE NOCASE,
  T_KnowHow_UserName               TEXT(255) COLLATE NOCASE,
  T_KnowHow_LockingDate            DATETIME,
  T_KnowHow_LockingUserID          GUID COLLATE NOCASE,
  T_KnowHow_LockingUserName        TEXT(255) COLLATE NOCASE,
  T_KnowHow_MovingLockingDate      DATETIME,
  T_KnowHow_MovingLockingUserID    GUID COLLATE NOCASE,
  T_KnowHow_MovingLockingUserName  TEXT(255) COLLATE NOCASE,
  T_KnowHow_RecordPassword         TEXT(255) COLLATE NOCASE,
  T_KnowHow_SpecialText            TEXT COLLATE NOCASE,
  T_KnowHow_InsertDate             DATETIME,
  T_KnowHow_ModByUserID            GUID COLLATE NOCASE,
  T_KnowHow_ModByUserName          TEXT(255) COLLATE NOCASE,
  T_KnowHow_ModDate                DATETIME,
  T_KnowHow_RecordIsDeleted        BIT DEFAULT 0,
  T_KnowHow_Inherited              BIT DEFAULT 1,
  T_KnowHow_Order                  INT,
  T_KnowHow_ViewPercentage         INT
);
CREATE INDEX IX_T_KnowHow_CategoryID ON T_KnowHow (T_KnowHow_CategoryID);
CREATE INDEX IX_T_KnowHow_RecordType ON T_KnowHow (T_KnowHow_RecordType);

-- Saved versions of T_KnowHow rows (no lock columns).
CREATE TABLE T_KnowHowHistory (
  T_KnowHowHistory_KnowHowHistoryID  GUID NOT NULL COLLATE NOCASE PRIMARY KEY,
  T_KnowHowHistory_RecordID          GUID COLLATE NOCASE,
  T_KnowHowHistory_CategoryID        GUID COLLATE NOCASE,
  T_KnowHowHistory_LinkRecordID      GUID COLLATE NOCASE,
  T_KnowHowHistory_RecordType        TEXT(1) COLLATE NOCASE,
  T_KnowHowHistory_FullPath          TEXT COLLATE NOCASE,
  T_KnowHowHistory_Title             TEXT(255) COLLATE NOCASE,
  T_KnowHowHistory_Divers            TEXT COLLATE NOCASE,
  T_KnowHowHistory_DiversJustText    TEXT COLLATE NOCASE,
  T_KnowHowHistory_UserID            GUID COLLATE NOCASE,
  T_KnowHowHistory_UserName          TEXT(255) COLLATE NOCASE,
  T_KnowHowHistory_RecordPassword    TEXT(255) COLLATE NOCASE,
  T_KnowHowHistory_SpecialText       TEXT COLLATE NOCASE,
  T_KnowHowHistory_InsertDate        DATETIME,
  T_KnowHowHistory_ModByUserID       GUID COLLATE NOCASE,
  T_KnowHowHistory_ModByUserName     TEXT(255) COLLATE NOCASE,
  T_KnowHowHistory_ModDate           DATETIME,
  T_KnowHowHistory_RecordIsDeleted   BIT DEFAULT 0,
  T_KnowHowHistory_Inherited         BIT DEFAULT 1,
  T_KnowHowHistory_Order             INT,
  T_KnowHowHistory_ViewPercentage    INT
);
CREATE INDEX IX_T_KnowHowHistory_RecordID ON T_KnowHowHistory (T_KnowHowHistory_RecordID);

-- The links of an item; TypeID 0 undefined, 1 file, 3 KnowHow item, 4 homepage, 5 e-mail, 6 media.
CREATE TABLE T_Link (
  T_Link_LinkID          GUID NOT NULL COLLATE NOCASE PRIMARY KEY,
  T_Link_RecordID        GUID COLLATE NOCASE,
  T_Link_Name            TEXT(255) COLLATE NOCASE,
  T_Link_Location        TEXT COLLATE NOCASE,
  T_Link_LinkToRecordID  GUID COLLATE NOCASE,
  T_Link_Description     TEXT COLLATE NOCASE,
  T_Link_Number          INT,
  T_Link_TypeID          INT,
  T_Link_RecordType      TEXT(1) COLLATE NOCASE
);
CREATE INDEX IX_T_Link_RecordID ON T_Link (T_Link_RecordID);

-- Rights on an item for a user or a group (one of the two IDs is set).
CREATE TABLE T_Authorization (
  T_Authorization_AuthorizationID  GUID NOT NULL COLLATE NOCASE PRIMARY KEY,
  T_Authorization_RecordID         GUID COLLATE NOCASE,
  T_Authorization_UserID           GUID COLLATE NOCASE,
  T_Authorization_UserGroupID      GUID COLLATE NOCASE,
  T_Authorization_Full             BIT DEFAULT 0,
  T_Authorization_New              BIT DEFAULT 0,
  T_Authorization_Edit             BIT DEFAULT 0,
  T_Authorization_Delete           BIT DEFAULT 0,
  T_Authorization_Read             BIT DEFAULT 0,
  T_Authorization_Authorization    BIT DEFAULT 0
);
CREATE INDEX IX_T_Authorization_RecordID ON T_Authorization (T_Authorization_RecordID);

-- A user's favourites.
CREATE TABLE T_UserFavorit (
  T_UserFavorit_UserFavoriteID  GUID NOT NULL COLLATE NOCASE PRIMARY KEY,
  T_UserFavorit_UserID          GUID COLLATE NOCASE,
  T_UserFavorit_RecordID        GUID COLLATE NOCASE
);
CREATE INDEX IX_T_UserFavorit_UserID ON T_UserFavorit (T_UserFavorit_UserID);

-- Seed rows.
-- History_Active and DeleteLinksWithRecord must be numbers (GetDBInfo converts them); an empty
-- ImagePath / LinkPath becomes <program folder>\pics\ and \links\ at the first login.
INSERT INTO TS_System (SystemID, SystemValue) VALUES ('TS_System_DBVersion', '4.0');
INSERT INTO TS_System (SystemID, SystemValue) VALUES ('TS_System_StandardStyle', '{\rtf1\ansi\ansicpg1252\deff0{\fonttbl{\f0\fswiss Arial;}}\pard\f0\fs20\par}');
INSERT INTO TS_System (SystemID, SystemValue) VALUES ('TS_System_StandardStyle_en', '');
INSERT INTO TS_System (SystemID, SystemValue) VALUES ('TS_System_History_Active', '1');
INSERT INTO TS_System (SystemID, SystemValue) VALUES ('TS_System_DBName', 'KnowHowDB');
INSERT INTO TS_System (SystemID, SystemValue) VALUES ('TS_System_ImagePath', '');
INSERT INTO TS_System (SystemID, SystemValue) VALUES ('TS_System_LinkPath', '');
INSERT INTO TS_System (SystemID, SystemValue) VALUES ('TS_System_DeleteLinksWithRecord', '0');
INSERT INTO TS_System (SystemID, SystemValue) VALUES ('TS_System_UserDefinedStyleRecordID', '');
INSERT INTO TS_System (SystemID, SystemValue) VALUES ('TS_System_IndexServiceServer', '');

-- SysAdmin (clsMain.SYSADMINNAME), no password; the other TS_User columns stay NULL so that the
-- program's defaults apply.
INSERT INTO TS_User (TS_User_UserID, TS_User_UserName, TS_User_UserPassword, TS_User_UserLanguage, TS_User_UserRemarks, TS_User_UserOnline, TS_User_IsSystemUser)
  VALUES ('5a5a0001-0000-4000-8000-000000000001', 'SysAdmin', '', 'English', 'System administrator', 0, 1);

-- The administrators group (gives every right on every item) and the group of all users
-- (every new user joins it: IsStandardGroup).
INSERT INTO TS_UserGroup (TS_UserGroup_UserGroupID, TS_UserGroup_UserGroup, TS_UserGroup_Remarks, TS_UserGroup_IsSystemGroup, TS_UserGroup_IsStandardGroup, TS_UserGroup_IsSystemAdministrator, TS_UserGroup_IsAllUsers)
  VALUES ('5a5a0002-0000-4000-8000-000000000001', 'Administrators', 'System administrators', 1, 0, 1, 0);
INSERT INTO TS_UserGroup (TS_UserGroup_UserGroupID, TS_UserGroup_UserGroup, TS_UserGroup_Remarks, TS_UserGroup_IsSystemGroup, TS_UserGroup_IsStandardGroup, TS_UserGroup_IsSystemAdministrator, TS_UserGroup_IsAllUsers)
  VALUES ('5a5a0002-0000-4000-8000-000000000002', 'All users', 'Every user', 1, 1, 0, 1);

INSERT INTO TS_UserAndGroup (TS_UserAndGroup_UserAndGroupID, TS_UserAndGroup_UserID, TS_UserAndGroup_UserGroupID)
  VALUES ('5a5a0003-0000-4000-8000-000000000001', '5a5a0001-0000-4000-8000-000000000001', '5a5a0002-0000-4000-8000-000000000001');
INSERT INTO TS_UserAndGroup (TS_UserAndGroup_UserAndGroupID, TS_UserAndGroup_UserID, TS_UserAndGroup_UserGroupID)
  VALUES ('5a5a0003-0000-4000-8000-000000000002', '5a5a0001-0000-4000-8000-000000000001', '5a5a0002-0000-4000-8000-000000000002');

COMMIT;
