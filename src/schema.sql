-- zaltefen database: tables, lookup rows and saved queries, for SQLite.
-- Run on a missing database:  sqlite3 zaltefen.mdb < schema.sql
-- No contacts, relationships or diary entries are made here.
--
-- Conventions of the OleDb stand-in that this script is written for:
--   * Saved queries live in MSysQueries(Name, SQL); the SQL is SQLite SQL whose ?1..?n take the
--     1st..nth parameter the program adds to the command.
--   * Dates are stored as text 'yyyy-MM-dd HH:mm:ss' in DATETIME columns and compared as text.
--     Date-only parameters (DBDate) arrive as 'yyyy-MM-dd 00:00:00'. Date filters below compare
--     whole days: X >= date(pStart) AND X < date(pEnd, '+1 day').
--   * A result column keeps its .NET type only when it is a plain column reference (declared
--     type); an expression takes the type of its first non-null value, or String. So:
--       - a contact's full name is a generated column, tblContacts.FullName (TEXT);
--       - numbers computed per row (age, relationship counts) are looked up in the tally table
--         tblNumbers, so that they come back as INTEGER columns even when the result is empty
--         or all null (frmRel merges contact lists, which needs the same column types).
--   * No comment may go inside a saved query's SQL: the stand-in does not parse comments.

BEGIN TRANSACTION;

PRAGMA user_version = 1;

------------------------------------------------------------------------------------------------
-- Lookup tables (ID first, Literal second: the forms put an "ANY" row with ID 0 at the top)
------------------------------------------------------------------------------------------------

-- enumContactTypes. Type 0 lists every type; 100 and up open the organisation form.
CREATE TABLE tblContactTypes (
    ID      INTEGER PRIMARY KEY,
    Literal TEXT NOT NULL
);
INSERT INTO tblContactTypes (ID, Literal) VALUES
    (0,   'All Contacts'),
    (1,   'Mentor'),
    (2,   'Mentee'),
    (3,   'Parent'),
    (4,   'Client'),
    (5,   'Teacher'),
    (99,  'Person'),
    (104, 'School'),
    (106, 'Organisation'),
    (108, 'Business'),
    (110, 'Event');

-- enumStatus, used by contacts and relationships. Lists ask "every status up to N".
CREATE TABLE tblStatus (
    ID      INTEGER PRIMARY KEY,
    Literal TEXT NOT NULL
);
INSERT INTO tblStatus (ID, Literal) VALUES
    (1,  'Enquiry'),
    (10, 'Pending'),
    (20, 'Current'),
    (80, 'Finished'),
    (90, 'Rejected');

-- One type per pair of relationship counts of the contacts list. ParentLiteral / ChildLiteral
-- name the role of each side (the "Relationship" column of qryRelsListExt).
CREATE TABLE tblRelationshipTypes (
    ID            INTEGER PRIMARY KEY,
    Literal       TEXT NOT NULL,
    ParentLiteral TEXT NOT NULL,
    ChildLiteral  TEXT NOT NULL
);
INSERT INTO tblRelationshipTypes (ID, Literal, ParentLiteral, ChildLiteral) VALUES
    (1, 'Mentor/Mentee',     'Mentor',   'Mentee'),
    (2, 'Parent/Child',      'Parent',   'Child'),
    (3, 'Employer/Employee', 'Employer', 'Employee'),
    (4, 'School/Student',    'School',   'Student'),
    (5, 'Teacher/Pupil',     'Teacher',  'Pupil'),
    (6, 'Event/Participant', 'Event',    'Participant');

-- Diary entry status. 1 comes first: the diary's "To Do" button picks the first real status.
-- Standard entries get 1, logged changes get 3.
CREATE TABLE tblDiaryRecordStatus (
    ID      INTEGER PRIMARY KEY,
    Literal TEXT NOT NULL
);
INSERT INTO tblDiaryRecordStatus (ID, Literal) VALUES
    (1, 'Not Done'),
    (2, 'Done'),
    (3, 'No Action');

-- Diary entry type. 1 is the default of a new entry, 22 marks birthdays (the standard entries
-- code tests for it), 91 marks logged changes.
CREATE TABLE tblDiaryRecordType (
    ID      INTEGER PRIMARY KEY,
    Literal TEXT NOT NULL
);
INSERT INTO tblDiaryRecordType (ID, Literal) VALUES
    (1,  'Initial Contact'),
    (2,  'Phone Call'),
    (3,  'Meeting'),
    (4,  'Letter'),
    (5,  'Email'),
    (6,  'Review'),
    (7,  'Follow Up'),
    (8,  'Training'),
    (9,  'Police Check'),
    (10, 'Referee Check'),
    (11, 'Payment'),
    (22, 'Birthday'),
    (91, 'Record Changed'),
    (99, 'Other');

-- enumDiaryCategories: what the entry's SubjectID points at.
CREATE TABLE tblDiaryRecordCategory (
    ID      INTEGER PRIMARY KEY,
    Literal TEXT NOT NULL
);
INSERT INTO tblDiaryRecordCategory (ID, Literal) VALUES
    (1, 'Contacts'),
    (2, 'Relationships'),
    (3, 'Note');

------------------------------------------------------------------------------------------------
-- Tally table: 0 .. 32767 (ages and relationship counts are looked up here, see above)
------------------------------------------------------------------------------------------------
CREATE TABLE tblNumbers (
    N INTEGER PRIMARY KEY
);
INSERT INTO tblNumbers (N)
    WITH RECURSIVE k(x) AS (SELECT 0 UNION ALL SELECT x + 1 FROM k WHERE x < 32767)
    SELECT x FROM k;

------------------------------------------------------------------------------------------------
-- Data tables
------------------------------------------------------------------------------------------------

-- Contacts of every type in one table. Columns 0 to 41 in the order of enumContactCols.
-- Yes/No fields are integers: the mentor checks are kept as -1 (Jet's True) and Privacy as 1,
-- see qryContactInsert.
CREATE TABLE tblContacts (
    ID               INTEGER PRIMARY KEY AUTOINCREMENT,
    Type             INTEGER,
    FirstName        TEXT,
    OtherNames       TEXT,
    LastName         TEXT,
    Street1          TEXT,
    Street2          TEXT,
    Town             TEXT,
    State            TEXT,
    Postcode         TEXT,
    postStreet1      TEXT,
    postStreet2      TEXT,
    postTown         TEXT,
    postState        TEXT,
    postPostcode     TEXT,
    HomePhone        TEXT,
    WorkPhone        TEXT,
    Mobile           TEXT,
    Fax              TEXT,
    Email            TEXT,
    DOB              DATETIME,
    Gender           TEXT,
    Skills           TEXT,
    EnquiryDate      DATETIME,
    AppliedDate      DATETIME,
    AcceptedDate     DATETIME,
    DeregisteredDate DATETIME,
    Comment          TEXT,
    Status           INTEGER,
    ReferedFrom      TEXT,
    ySchoolYear      INTEGER,
    yCommentPre      TEXT,
    yCommentPost     TEXT,
    mEmployment      TEXT,
    mEducation       TEXT,
    mReferee1        TEXT,
    mReferee2        TEXT,
    mRefereesChecked INTEGER NOT NULL DEFAULT 0,
    mTrainingDone    INTEGER NOT NULL DEFAULT 0,
    mPoliceCheckDone INTEGER NOT NULL DEFAULT 0,
    Privacy          INTEGER NOT NULL DEFAULT 0,
    OldID            INTEGER,
    -- "Last, First"; just the last name (an organisation's name) when there is no first name.
    FullName         TEXT GENERATED ALWAYS AS (
                         IFNULL(LastName, '')
                         || CASE WHEN IFNULL(LastName, '') <> '' AND IFNULL(FirstName, '') <> ''
                                 THEN ', ' ELSE '' END
                         || IFNULL(FirstName, '')) VIRTUAL
);
CREATE INDEX ixContactsType  ON tblContacts (Type);
CREATE INDEX ixContactsName  ON tblContacts (LastName COLLATE NOCASE, FirstName COLLATE NOCASE);
CREATE INDEX ixContactsOldID ON tblContacts (OldID);

-- IDparent has the parent role of the type (Mentor, Parent, Employer, ...), IDchild the other.
CREATE TABLE tblRelationships (
    ID        INTEGER PRIMARY KEY AUTOINCREMENT,
    Type      INTEGER NOT NULL,
    IDparent  INTEGER NOT NULL,
    IDchild   INTEGER NOT NULL,
    StartDate DATETIME,
    EndDate   DATETIME,
    Status    INTEGER,
    Comment   TEXT
);
-- One relationship per parent, child and type: a duplicate insert or update fails.
CREATE UNIQUE INDEX uxRelationships ON tblRelationships (IDparent, IDchild, Type);
CREATE INDEX ixRelationshipsChild ON tblRelationships (IDchild, Type);

CREATE TABLE tblDiary (
    ID            INTEGER PRIMARY KEY AUTOINCREMENT,
    [Text]        TEXT,
    Dollars       CURRENCY DEFAULT 0,
    [Date]        DATETIME,
    SubjectID     INTEGER DEFAULT 0,
    SubjectTypeID INTEGER DEFAULT 0,
    CategoryID    INTEGER DEFAULT 1,
    TypeID        INTEGER DEFAULT 1,
    StatusID      INTEGER DEFAULT 1,
    [UserName]    TEXT,
    isLog         INTEGER DEFAULT 0,
    LogDiaryID    INTEGER DEFAULT 0,
    LogDateTime   DATETIME
);
CREATE INDEX ixDiaryDate    ON tblDiary ([Date]);
CREATE INDEX ixDiarySubject ON tblDiary (CategoryID, SubjectID);

-- Default diary entries made for a new contact (Diary.StandardEntriesAdd), per contact type and
-- subject category. RecordTypeID 22 makes yearly birthday reminders from the DOB; otherwise
-- Repeat <> 0 makes 21 entries Days apart, and Repeat = 0 one entry Days after the start date.
CREATE TABLE tblDiaryStandardEntries (
    ID                INTEGER PRIMARY KEY AUTOINCREMENT,
    SubjectTypeID     INTEGER NOT NULL,
    SubjectCategoryID INTEGER NOT NULL,
    RecordTypeID      INTEGER NOT NULL,
    [Text]            TEXT NOT NULL,
    Days              INTEGER NOT NULL DEFAULT 0,
    [Repeat]          INTEGER NOT NULL DEFAULT 0
);
INSERT INTO tblDiaryStandardEntries (SubjectTypeID, SubjectCategoryID, RecordTypeID, [Text], Days, [Repeat]) VALUES
    (2, 1, 22, 'Birthday', 0, 0),
    (2, 1, 7,  'Follow up the enquiry', 14, 0),
    (1, 1, 7,  'Follow up the enquiry', 14, 0),
    (1, 1, 6,  'Quarterly mentor review', 91, 1);

-- Interests of the old system, added to tblContacts.Skills by Contact.updateInterests (F11):
-- column 1 is the contact's OldID, column 2 the interest.
CREATE TABLE Tbl_MentorInterests (
    ID       INTEGER PRIMARY KEY AUTOINCREMENT,
    OldID    INTEGER,
    Interest TEXT
);
CREATE TABLE Tbl_ChildInterests (
    ID       INTEGER PRIMARY KEY AUTOINCREMENT,
    OldID    INTEGER,
    Interest TEXT
);

------------------------------------------------------------------------------------------------
-- Saved queries
------------------------------------------------------------------------------------------------
CREATE TABLE MSysQueries (
    Name TEXT PRIMARY KEY COLLATE NOCASE,
    SQL  TEXT NOT NULL
);

-- Contacts ------------------------------------------------------------------------------------

-- (pStart, pEnd, pObjectID, pObjectTypeID, pStatusID): exactly the contact pObjectID (0 and -1
-- give no row), whatever the dates, type and status. Columns of enumContactCols.
INSERT INTO MSysQueries (Name, SQL) VALUES ('qryContactsGet', '
SELECT c.ID, c.Type, c.FirstName, c.OtherNames, c.LastName,
       c.Street1, c.Street2, c.Town, c.State, c.Postcode,
       c.postStreet1, c.postStreet2, c.postTown, c.postState, c.postPostcode,
       c.HomePhone, c.WorkPhone, c.Mobile, c.Fax, c.Email,
       c.DOB, c.Gender, c.Skills,
       c.EnquiryDate, c.AppliedDate, c.AcceptedDate, c.DeregisteredDate,
       c.Comment, c.Status, c.ReferedFrom,
       c.ySchoolYear, c.yCommentPre, c.yCommentPost,
       c.mEmployment, c.mEducation, c.mReferee1, c.mReferee2,
       c.mRefereesChecked, c.mTrainingDone, c.mPoliceCheckDone,
       c.Privacy, c.OldID,
       IFNULL(t.Literal, '''') AS TypeLiteral,
       IFNULL(s.Literal, '''') AS StatusLiteral,
       c.FullName
FROM tblContacts AS c
LEFT JOIN tblContactTypes AS t ON t.ID = c.Type
LEFT JOIN tblStatus AS s ON s.ID = c.Status
WHERE c.ID = ?3
');

-- Parameters in the order of Contact.createAdapters (no ID). Yes/No values: the mentor checks
-- are stored as -1 for yes (Jet's True), Privacy as 1 (ContactShow tests "Privacy > 0").
INSERT INTO MSysQueries (Name, SQL) VALUES ('qryContactInsert', '
INSERT INTO tblContacts (Type, FirstName, OtherNames, LastName,
       Street1, Street2, Town, State, Postcode,
       postStreet1, postStreet2, postTown, postState, postPostcode,
       HomePhone, WorkPhone, Mobile, Fax, Email,
       DOB, Gender, AppliedDate, Skills, EnquiryDate, AcceptedDate, Comment, DeregisteredDate,
       Status, ReferedFrom, ySchoolYear, yCommentPre, yCommentPost,
       mEmployment, mEducation, mReferee1, mReferee2,
       mRefereesChecked, mTrainingDone, mPoliceCheckDone, Privacy)
VALUES (?1, ?2, ?3, ?4,
       ?5, ?6, ?7, ?8, ?9,
       ?10, ?11, ?12, ?13, ?14,
       ?15, ?16, ?17, ?18, ?19,
       ?20, ?21, ?22, ?23, ?24, ?25, ?26, ?27,
       ?28, ?29, ?30, ?31, ?32,
       ?33, ?34, ?35, ?36,
       CASE WHEN IFNULL(?37, 0) <> 0 THEN -1 ELSE 0 END,
       CASE WHEN IFNULL(?38, 0) <> 0 THEN -1 ELSE 0 END,
       CASE WHEN IFNULL(?39, 0) <> 0 THEN -1 ELSE 0 END,
       CASE WHEN IFNULL(?40, 0) <> 0 THEN 1 ELSE 0 END)
');

-- pID first, then the insert's parameters.
INSERT INTO MSysQueries (Name, SQL) VALUES ('qryContactUpdate', '
UPDATE tblContacts SET
       Type = ?2, FirstName = ?3, OtherNames = ?4, LastName = ?5,
       Street1 = ?6, Street2 = ?7, Town = ?8, State = ?9, Postcode = ?10,
       postStreet1 = ?11, postStreet2 = ?12, postTown = ?13, postState = ?14, postPostcode = ?15,
       HomePhone = ?16, WorkPhone = ?17, Mobile = ?18, Fax = ?19, Email = ?20,
       DOB = ?21, Gender = ?22, AppliedDate = ?23, Skills = ?24, EnquiryDate = ?25,
       AcceptedDate = ?26, Comment = ?27, DeregisteredDate = ?28,
       Status = ?29, ReferedFrom = ?30, ySchoolYear = ?31, yCommentPre = ?32, yCommentPost = ?33,
       mEmployment = ?34, mEducation = ?35, mReferee1 = ?36, mReferee2 = ?37,
       mRefereesChecked = CASE WHEN IFNULL(?38, 0) <> 0 THEN -1 ELSE 0 END,
       mTrainingDone    = CASE WHEN IFNULL(?39, 0) <> 0 THEN -1 ELSE 0 END,
       mPoliceCheckDone = CASE WHEN IFNULL(?40, 0) <> 0 THEN -1 ELSE 0 END,
       Privacy          = CASE WHEN IFNULL(?41, 0) <> 0 THEN 1 ELSE 0 END
WHERE ID = ?1
');

INSERT INTO MSysQueries (Name, SQL) VALUES ('qryContactDelete', '
DELETE FROM tblContacts WHERE ID = ?1
');

-- (pStart, pEnd, pTypeID, pStatusID): columns of enumContactsListCols. Type 0 is any type;
-- status 0 any status, another value every status up to it. The dates do not filter contacts.
-- Columns 5 to 9 (the postal address, joined with + by the labels) are never null. Age is in
-- whole years from DOB (null without DOB). Columns 18 to 29 count the contact's relationships of
-- any status: 18 to 23 as parent (named by the child's role), 24 to 29 as child; their names are
-- the ones the contacts form's Has / Has not filter uses.
INSERT INTO MSysQueries (Name, SQL) VALUES ('qryContactsListSearchable', '
SELECT c.ID,
       c.FullName AS Name,
       IFNULL(t.Literal, '''') AS TypeLiteral,
       IFNULL(s.Literal, '''') AS StatusLiteral,
       c.Email,
       IFNULL(c.postStreet1, '''') AS postStreet1,
       IFNULL(c.postStreet2, '''') AS postStreet2,
       IFNULL(c.postTown, '''') AS postTown,
       IFNULL(c.postState, '''') AS postState,
       IFNULL(c.postPostcode, '''') AS postPostcode,
       c.Type, c.LastName, c.Status, c.Town, c.Postcode,
       age.N AS Age,
       c.Gender, c.Skills,
       n18.N AS Mentee, n19.N AS Child, n20.N AS Employee, n21.N AS SchoolStudent,
       n22.N AS TeacherPupil, n23.N AS Participant,
       n24.N AS Mentor, n25.N AS Parent, n26.N AS Employer, n27.N AS School,
       n28.N AS Teacher, n29.N AS Event
FROM tblContacts AS c
LEFT JOIN tblContactTypes AS t ON t.ID = c.Type
LEFT JOIN tblStatus AS s ON s.ID = c.Status
LEFT JOIN tblNumbers AS age ON age.N =
       CAST(strftime(''%Y'', ''now'', ''localtime'') AS INTEGER) - CAST(strftime(''%Y'', c.DOB) AS INTEGER)
       - (strftime(''%m-%d'', ''now'', ''localtime'') < strftime(''%m-%d'', c.DOB))
LEFT JOIN tblNumbers AS n18 ON n18.N = (SELECT COUNT(*) FROM tblRelationships AS r WHERE r.IDparent = c.ID AND r.Type = 1)
LEFT JOIN tblNumbers AS n19 ON n19.N = (SELECT COUNT(*) FROM tblRelationships AS r WHERE r.IDparent = c.ID AND r.Type = 2)
LEFT JOIN tblNumbers AS n20 ON n20.N = (SELECT COUNT(*) FROM tblRelationships AS r WHERE r.IDparent = c.ID AND r.Type = 3)
LEFT JOIN tblNumbers AS n21 ON n21.N = (SELECT COUNT(*) FROM tblRelationships AS r WHERE r.IDparent = c.ID AND r.Type = 4)
LEFT JOIN tblNumbers AS n22 ON n22.N = (SELECT COUNT(*) FROM tblRelationships AS r WHERE r.IDparent = c.ID AND r.Type = 5)
LEFT JOIN tblNumbers AS n23 ON n23.N = (SELECT COUNT(*) FROM tblRelationships AS r WHERE r.IDparent = c.ID AND r.Type = 6)
LEFT JOIN tblNumbers AS n24 ON n24.N = (SELECT COUNT(*) FROM tblRelationships AS r WHERE r.IDchild = c.ID AND r.Type = 1)
LEFT JOIN tblNumbers AS n25 ON n25.N = (SELECT COUNT(*) FROM tblRelationships AS r WHERE r.IDchild = c.ID AND r.Type = 2)
LEFT JOIN tblNumbers AS n26 ON n26.N = (SELECT COUNT(*) FROM tblRelationships AS r WHERE r.IDchild = c.ID AND r.Type = 3)
LEFT JOIN tblNumbers AS n27 ON n27.N = (SELECT COUNT(*) FROM tblRelationships AS r WHERE r.IDchild = c.ID AND r.Type = 4)
LEFT JOIN tblNumbers AS n28 ON n28.N = (SELECT COUNT(*) FROM tblRelationships AS r WHERE r.IDchild = c.ID AND r.Type = 5)
LEFT JOIN tblNumbers AS n29 ON n29.N = (SELECT COUNT(*) FROM tblRelationships AS r WHERE r.IDchild = c.ID AND r.Type = 6)
WHERE (?3 = 0 OR c.Type = ?3)
  AND (?4 = 0 OR c.Status <= ?4)
ORDER BY c.FullName COLLATE NOCASE, c.ID
');

-- Relationships -------------------------------------------------------------------------------

-- (pStart, pEnd, pObjectID, pObjectTypeID, pStatusID): exactly the relationship pObjectID (0 and
-- -1 give no row). Columns of enumRelCols.
INSERT INTO MSysQueries (Name, SQL) VALUES ('qryRelsGet', '
SELECT r.ID, r.Type, r.IDparent, r.IDchild, r.StartDate, r.EndDate, r.Status, r.Comment,
       IFNULL(p.FullName, '''') AS ParentName,
       IFNULL(ch.FullName, '''') AS ChildName,
       IFNULL(rt.Literal, '''') AS TypeLiteral,
       IFNULL(ct.Literal, '''') AS ChildTypeLiteral,
       IFNULL(s.Literal, '''') AS StatusLiteral
FROM tblRelationships AS r
LEFT JOIN tblContacts AS p ON p.ID = r.IDparent
LEFT JOIN tblContacts AS ch ON ch.ID = r.IDchild
LEFT JOIN tblRelationshipTypes AS rt ON rt.ID = r.Type
LEFT JOIN tblContactTypes AS ct ON ct.ID = ch.Type
LEFT JOIN tblStatus AS s ON s.ID = r.Status
WHERE r.ID = ?3
');

-- Parameters in the order of Relationship.createAdapters.
INSERT INTO MSysQueries (Name, SQL) VALUES ('qryRelInsert', '
INSERT INTO tblRelationships (Type, IDparent, IDchild, StartDate, EndDate, Status, Comment)
VALUES (?1, ?2, ?3, ?4, ?5, ?6, ?7)
');

INSERT INTO MSysQueries (Name, SQL) VALUES ('qryRelUpdate', '
UPDATE tblRelationships SET
       Type = ?2, IDparent = ?3, IDchild = ?4, StartDate = ?5, EndDate = ?6, Status = ?7,
       Comment = ?8
WHERE ID = ?1
');

INSERT INTO MSysQueries (Name, SQL) VALUES ('qryRelDelete', '
DELETE FROM tblRelationships WHERE ID = ?1
');

-- (pStart, pEnd, pTypeID, pStatusID): ID and Name ("parent - child") of the relationships of a
-- type (0 any), status up to pStatusID (0 any), that overlap the period (a missing start or end
-- date counts as open). The diary lists these as subjects of category 2.
INSERT INTO MSysQueries (Name, SQL) VALUES ('qryRelsList', '
SELECT r.ID,
       IFNULL(p.FullName, '''') || '' - '' || IFNULL(ch.FullName, '''') AS Name
FROM tblRelationships AS r
LEFT JOIN tblContacts AS p ON p.ID = r.IDparent
LEFT JOIN tblContacts AS ch ON ch.ID = r.IDchild
WHERE (?3 = 0 OR r.Type = ?3)
  AND (?4 = 0 OR r.Status <= ?4)
  AND (r.StartDate IS NULL OR r.StartDate < date(?2, ''+1 day''))
  AND (r.EndDate IS NULL OR r.EndDate >= date(?1))
ORDER BY Name COLLATE NOCASE, r.ID
');

-- (pStart, pEnd, pContactID, pTypeID, pStatusID): the relationships of contact pContactID, as
-- parent or as child, one row each: ID (the relationship), Type and IDcontact (the related
-- contact's type and ID), FullName (the related contact's), Relationship (the related contact's
-- role, e.g. Mentee for a mentor), Status (literal). pTypeID filters the relationship type (0
-- any), pStatusID is "status up to" (0 any); the period works as in qryRelsList.
INSERT INTO MSysQueries (Name, SQL) VALUES ('qryRelsListExt', '
SELECT r.ID,
       o.Type,
       o.ID AS IDcontact,
       o.FullName,
       CASE WHEN r.IDparent = ?3 THEN IFNULL(rt.ChildLiteral, '''')
            ELSE IFNULL(rt.ParentLiteral, '''') END AS Relationship,
       IFNULL(s.Literal, '''') AS Status
FROM tblRelationships AS r
JOIN tblContacts AS o ON o.ID = CASE WHEN r.IDparent = ?3 THEN r.IDchild ELSE r.IDparent END
LEFT JOIN tblRelationshipTypes AS rt ON rt.ID = r.Type
LEFT JOIN tblStatus AS s ON s.ID = r.Status
WHERE (r.IDparent = ?3 OR r.IDchild = ?3)
  AND (?4 = 0 OR r.Type = ?4)
  AND (?5 = 0 OR r.Status <= ?5)
  AND (r.StartDate IS NULL OR r.StartDate < date(?2, ''+1 day''))
  AND (r.EndDate IS NULL OR r.EndDate >= date(?1))
ORDER BY r.Type, o.FullName COLLATE NOCASE, r.ID
');

-- Diary ---------------------------------------------------------------------------------------

-- (pStart, pEnd, pSubjectID, pSubjectTypeID, pStatusID, pRecordTypeID, pCategoryID, pOptions):
-- columns of enumDiaryCols, named as frmDiary's grid and Diary's insert/update SourceColumns
-- read them. Entries dated within pStart .. pEnd (whole days); subject, subject type, status,
-- type and category filter when not 0. pOptions (enumDiaryDSOptions): 0 no row, 1 diary
-- entries: all but the logs of diary entries (LogDiaryID set), so the logged changes of contacts
-- and relationships (status "No Action") show in the diary window with the entries, 2 log
-- entries (isLog set), 3 all, 4 diary entries including, for a contact subject,
-- the entries of its relationships, and for a relationship subject (category 2), the entries of
-- its two contacts. SubjectName / SubjectType are the contact's or the relationship's, by
-- category. ParentID / ChildID are the relationship's contacts (category 2).
INSERT INTO MSysQueries (Name, SQL) VALUES ('qryDiary', '
SELECT d.ID,
       d.[Date],
       rt.Literal AS EntryType,
       st.Literal AS Status,
       CASE d.CategoryID
            WHEN 1 THEN IFNULL(c.FullName, '''')
            WHEN 2 THEN CASE WHEN r.ID IS NULL THEN ''''
                             ELSE IFNULL(rp.FullName, '''') || '' - '' || IFNULL(rc.FullName, '''') END
            ELSE '''' END AS SubjectName,
       CASE d.CategoryID
            WHEN 1 THEN IFNULL(sct.Literal, '''')
            WHEN 2 THEN IFNULL(srt.Literal, '''')
            ELSE '''' END AS SubjectType,
       cat.Literal AS Category,
       d.[Text],
       d.Dollars,
       d.[UserName],
       d.isLog AS IsLog,
       d.LogDiaryID,
       d.LogDateTime,
       d.SubjectID,
       d.SubjectTypeID,
       d.StatusID,
       d.TypeID,
       d.CategoryID,
       r.IDparent AS ParentID,
       r.IDchild AS ChildID
FROM tblDiary AS d
LEFT JOIN tblDiaryRecordType AS rt ON rt.ID = d.TypeID
LEFT JOIN tblDiaryRecordStatus AS st ON st.ID = d.StatusID
LEFT JOIN tblDiaryRecordCategory AS cat ON cat.ID = d.CategoryID
LEFT JOIN tblContacts AS c ON d.CategoryID = 1 AND c.ID = d.SubjectID
LEFT JOIN tblContactTypes AS sct ON d.CategoryID = 1 AND sct.ID = d.SubjectTypeID
LEFT JOIN tblRelationships AS r ON d.CategoryID = 2 AND r.ID = d.SubjectID
LEFT JOIN tblRelationshipTypes AS srt ON d.CategoryID = 2 AND srt.ID = d.SubjectTypeID
LEFT JOIN tblContacts AS rp ON rp.ID = r.IDparent
LEFT JOIN tblContacts AS rc ON rc.ID = r.IDchild
WHERE ((?8 IN (1, 4) AND IFNULL(d.LogDiaryID, 0) = 0)
       OR (?8 = 2 AND IFNULL(d.isLog, 0) <> 0)
       OR ?8 = 3)
  AND d.[Date] >= date(?1)
  AND d.[Date] < date(?2, ''+1 day'')
  AND (?5 = 0 OR d.StatusID = ?5)
  AND (?6 = 0 OR d.TypeID = ?6)
  AND (((?7 = 0 OR d.CategoryID = ?7)
        AND (?4 = 0 OR d.SubjectTypeID = ?4)
        AND (?3 = 0 OR d.SubjectID = ?3))
       OR (?8 = 4 AND ?3 <> 0 AND ?7 IN (0, 1) AND d.CategoryID = 2
           AND d.SubjectID IN (SELECT x.ID FROM tblRelationships AS x
                               WHERE x.IDparent = ?3 OR x.IDchild = ?3))
       OR (?8 = 4 AND ?3 <> 0 AND ?7 = 2 AND d.CategoryID = 1
           AND d.SubjectID IN (SELECT x.IDparent FROM tblRelationships AS x WHERE x.ID = ?3
                               UNION SELECT x.IDchild FROM tblRelationships AS x WHERE x.ID = ?3)))
ORDER BY d.[Date], d.ID
');

-- (pSubjectTypeID, pSubjectCategoryID): columns of enumDiaryStandardEntriesCols.
INSERT INTO MSysQueries (Name, SQL) VALUES ('qryDiaryStandardEntriesGet', '
SELECT ID, SubjectTypeID, SubjectCategoryID, RecordTypeID, [Text], Days, [Repeat]
FROM tblDiaryStandardEntries
WHERE SubjectTypeID = ?1 AND SubjectCategoryID = ?2
ORDER BY ID
');

-- No parameters: ID, Type, FullName, DOB (DOB must be the fourth column) of the contacts, not
-- finished or rejected, whose type has standard entries for contacts (category 1) and that have
-- none of those entries yet (no diary entry of one of their standard entry types).
INSERT INTO MSysQueries (Name, SQL) VALUES ('qryContactsWithoutDefaultDiaryEntries', '
SELECT c.ID, c.Type, c.FullName, c.DOB
FROM tblContacts AS c
WHERE IFNULL(c.Status, 1) < 80
  AND EXISTS (SELECT 1 FROM tblDiaryStandardEntries AS se
              WHERE se.SubjectTypeID = c.Type AND se.SubjectCategoryID = 1)
  AND NOT EXISTS (SELECT 1 FROM tblDiary AS d
                  JOIN tblDiaryStandardEntries AS se
                    ON se.RecordTypeID = d.TypeID AND se.SubjectTypeID = c.Type
                   AND se.SubjectCategoryID = 1
                  WHERE d.CategoryID = 1 AND d.SubjectID = c.ID AND IFNULL(d.isLog, 0) = 0)
ORDER BY c.ID
');

-- Stats (outputWord.Stats) --------------------------------------------------------------------
-- (pEnd): one row per contact type (All Contacts last) or relationship type (All Relationships
-- last): the label, then the counts of the six calendar months up to pEnd (the month of pEnd
-- counts up to and including pEnd), then the total the report text names.

-- Contacts whose AcceptedDate falls in each month; Total Current: contacts whose status is
-- Current now.
INSERT INTO MSysQueries (Name, SQL) VALUES ('qryStatsContactsCurrent', '
SELECT t.Literal AS [Contact Type],
       (SELECT COUNT(*) FROM tblContacts AS c WHERE (t.ID = 0 OR c.Type = t.ID)
           AND c.AcceptedDate >= date(?1, ''start of month'', ''-5 months'')
           AND c.AcceptedDate <  date(?1, ''start of month'', ''-4 months'')) AS [5 Months Before],
       (SELECT COUNT(*) FROM tblContacts AS c WHERE (t.ID = 0 OR c.Type = t.ID)
           AND c.AcceptedDate >= date(?1, ''start of month'', ''-4 months'')
           AND c.AcceptedDate <  date(?1, ''start of month'', ''-3 months'')) AS [4 Months Before],
       (SELECT COUNT(*) FROM tblContacts AS c WHERE (t.ID = 0 OR c.Type = t.ID)
           AND c.AcceptedDate >= date(?1, ''start of month'', ''-3 months'')
           AND c.AcceptedDate <  date(?1, ''start of month'', ''-2 months'')) AS [3 Months Before],
       (SELECT COUNT(*) FROM tblContacts AS c WHERE (t.ID = 0 OR c.Type = t.ID)
           AND c.AcceptedDate >= date(?1, ''start of month'', ''-2 months'')
           AND c.AcceptedDate <  date(?1, ''start of month'', ''-1 months'')) AS [2 Months Before],
       (SELECT COUNT(*) FROM tblContacts AS c WHERE (t.ID = 0 OR c.Type = t.ID)
           AND c.AcceptedDate >= date(?1, ''start of month'', ''-1 months'')
           AND c.AcceptedDate <  date(?1, ''start of month'')) AS [Month Before],
       (SELECT COUNT(*) FROM tblContacts AS c WHERE (t.ID = 0 OR c.Type = t.ID)
           AND c.AcceptedDate >= date(?1, ''start of month'')
           AND c.AcceptedDate <  date(?1, ''+1 day'')) AS [Report Month],
       (SELECT COUNT(*) FROM tblContacts AS c WHERE (t.ID = 0 OR c.Type = t.ID)
           AND c.Status = 20) AS [Total Current]
FROM tblContactTypes AS t
ORDER BY t.ID = 0, t.ID
');

-- Contacts whose EnquiryDate (Initial Contact) falls in each month; Total Recorded Enquiries:
-- contacts with an EnquiryDate up to pEnd.
INSERT INTO MSysQueries (Name, SQL) VALUES ('qryStatsContactsEnq', '
SELECT t.Literal AS [Contact Type],
       (SELECT COUNT(*) FROM tblContacts AS c WHERE (t.ID = 0 OR c.Type = t.ID)
           AND c.EnquiryDate >= date(?1, ''start of month'', ''-5 months'')
           AND c.EnquiryDate <  date(?1, ''start of month'', ''-4 months'')) AS [5 Months Before],
       (SELECT COUNT(*) FROM tblContacts AS c WHERE (t.ID = 0 OR c.Type = t.ID)
           AND c.EnquiryDate >= date(?1, ''start of month'', ''-4 months'')
           AND c.EnquiryDate <  date(?1, ''start of month'', ''-3 months'')) AS [4 Months Before],
       (SELECT COUNT(*) FROM tblContacts AS c WHERE (t.ID = 0 OR c.Type = t.ID)
           AND c.EnquiryDate >= date(?1, ''start of month'', ''-3 months'')
           AND c.EnquiryDate <  date(?1, ''start of month'', ''-2 months'')) AS [3 Months Before],
       (SELECT COUNT(*) FROM tblContacts AS c WHERE (t.ID = 0 OR c.Type = t.ID)
           AND c.EnquiryDate >= date(?1, ''start of month'', ''-2 months'')
           AND c.EnquiryDate <  date(?1, ''start of month'', ''-1 months'')) AS [2 Months Before],
       (SELECT COUNT(*) FROM tblContacts AS c WHERE (t.ID = 0 OR c.Type = t.ID)
           AND c.EnquiryDate >= date(?1, ''start of month'', ''-1 months'')
           AND c.EnquiryDate <  date(?1, ''start of month'')) AS [Month Before],
       (SELECT COUNT(*) FROM tblContacts AS c WHERE (t.ID = 0 OR c.Type = t.ID)
           AND c.EnquiryDate >= date(?1, ''start of month'')
           AND c.EnquiryDate <  date(?1, ''+1 day'')) AS [Report Month],
       (SELECT COUNT(*) FROM tblContacts AS c WHERE (t.ID = 0 OR c.Type = t.ID)
           AND c.EnquiryDate < date(?1, ''+1 day'')) AS [Total Recorded Enquiries]
FROM tblContactTypes AS t
ORDER BY t.ID = 0, t.ID
');

-- Relationships whose StartDate falls in each month; Total: relationships with a StartDate up
-- to pEnd.
INSERT INTO MSysQueries (Name, SQL) VALUES ('qryStatsRelsCurrent', '
SELECT t.Literal AS [Relationship Type],
       (SELECT COUNT(*) FROM tblRelationships AS r WHERE (t.ID = 0 OR r.Type = t.ID)
           AND r.StartDate >= date(?1, ''start of month'', ''-5 months'')
           AND r.StartDate <  date(?1, ''start of month'', ''-4 months'')) AS [5 Months Before],
       (SELECT COUNT(*) FROM tblRelationships AS r WHERE (t.ID = 0 OR r.Type = t.ID)
           AND r.StartDate >= date(?1, ''start of month'', ''-4 months'')
           AND r.StartDate <  date(?1, ''start of month'', ''-3 months'')) AS [4 Months Before],
       (SELECT COUNT(*) FROM tblRelationships AS r WHERE (t.ID = 0 OR r.Type = t.ID)
           AND r.StartDate >= date(?1, ''start of month'', ''-3 months'')
           AND r.StartDate <  date(?1, ''start of month'', ''-2 months'')) AS [3 Months Before],
       (SELECT COUNT(*) FROM tblRelationships AS r WHERE (t.ID = 0 OR r.Type = t.ID)
           AND r.StartDate >= date(?1, ''start of month'', ''-2 months'')
           AND r.StartDate <  date(?1, ''start of month'', ''-1 months'')) AS [2 Months Before],
       (SELECT COUNT(*) FROM tblRelationships AS r WHERE (t.ID = 0 OR r.Type = t.ID)
           AND r.StartDate >= date(?1, ''start of month'', ''-1 months'')
           AND r.StartDate <  date(?1, ''start of month'')) AS [Month Before],
       (SELECT COUNT(*) FROM tblRelationships AS r WHERE (t.ID = 0 OR r.Type = t.ID)
           AND r.StartDate >= date(?1, ''start of month'')
           AND r.StartDate <  date(?1, ''+1 day'')) AS [Report Month],
       (SELECT COUNT(*) FROM tblRelationships AS r WHERE (t.ID = 0 OR r.Type = t.ID)
           AND r.StartDate < date(?1, ''+1 day'')) AS [Total]
FROM (SELECT ID, Literal FROM tblRelationshipTypes
      UNION ALL SELECT 0, ''All Relationships'') AS t
ORDER BY t.ID = 0, t.ID
');

COMMIT;
