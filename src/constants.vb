' enums from database
Public Enum enumRelCols
    ''' <summary>
    ''' Values are column ordinals; reordering shifts every lookup by position.
    ''' </summary>
    ID = 0
    Type = 1
    IDparent = 2
    IDchild = 3
    dateStart = 4
    dateEnd = 5
    Status = 6
    Comment = 7
    parentName = 8
    childName = 9 ' is parent or child
    TypeLiteral = 10
    ChildTypeLiteral = 11
    StatusLiteral = 12
End Enum


''' <summary>
''' Columns 0 to 9 are shown, 10 to 17 carry raw values for sorting and 18 to 29 hold relationship
''' counts.
''' </summary>
Public Enum enumContactsListCols
    ID = 0
    Name = 1
    TypeLiteral = 2
    StatusLiteral = 3
    Email = 4
    postStreet1 = 5
    postStreet2 = 6
    postTown = 7
    postState = 8
    postPostCode = 9
    'fields used for sorting
    Type = 10
    LastName = 11
    Status = 12
    Town = 13
    PostCode = 14
    Age = 15
    Gender = 16
    Skills = 17
    ' counts of relationships
    Mentees = 18
    Childs = 19
    Employees = 20
    SchoolStudents = 21
    TeacherPupils = 22
    Participants = 23
    Mentors = 24
    Parents = 25
    Employers = 26
    Schools = 27
    Teachers = 28
    Events = 29

End Enum

''' <summary>
''' Values must equal the IDs stored in tblContactType; they are not consecutive, so a new member
''' takes its ID from the table.
''' </summary>
Public Enum enumContactTypes
    ' tblContactType --------------------
    All = 0
    Mentor = 1
    Mentee = 2
    Parent = 3
    Client = 4
    Teacher = 5
    Person = 99
    School = 104
    Organisation = 106
    Business = 108
    [Event] = 110
End Enum

''' <summary>
''' Values must equal the IDs in tblStatus, not positions.
''' </summary>
Public Enum enumStatus
    ' tblStatus ------------------------
    Enquiry = 1
    Pending = 10
    Current = 20
    Finished = 80
    Rejected = 90
End Enum

''' <summary>
''' Ordinals span several source tables, so a new field must leave every later ordinal matching its
''' column.
''' </summary>
Public Enum enumContactCols
    ID = 0
    Type = 1
    FirstName = 2
    OtherNames = 3
    LastName = 4
    Street1 = 5
    Street2 = 6
    Town = 7
    State = 8
    Postcode = 9
    postStreet1 = 10
    postStreet2 = 11
    postTown = 12
    postState = 13
    postPostcode = 14
    HomePhone = 15
    WorkPhone = 16
    Mobile = 17
    Fax = 18
    Email = 19
    DOB = 20
    Gender = 21
    Skills = 22
    EnquiryDate = 23
    AppliedDate = 24
    AcceptedDate = 25
    DeregisteredDate = 26
    Comment = 27
    Status = 28
    Referedfrom = 29
    ' fields from tblContactYouth
    ySchoolYear = 30
    yCommentPre = 31
    yCommentPost = 32
    ' fields from tblContactMentor
    mEmployment = 33
    mEducation = 34
    mReferee1 = 35
    mReferee2 = 36
    mRefereesChecked = 37
    mTrainingDone = 38
    mPoliceCheckDone = 39
    'fields from tblContact
    Privacy = 40
    ' extra fields
    oldid = 41
    TypeLiteral = 42
    StatusLiteral = 43
    Name = 44
End Enum


''' <summary>
''' Only emptyset is set; the others count on from it, so DiaryEntriesIncRels is 4.
''' </summary>
Public Enum enumDiaryDSOptions
    ' types of  diary datasets to generate
    emptyset = 0
    DiaryEntries
    LogEntries
    AllEntries
    DiaryEntriesIncRels
End Enum

''' <summary>
''' Numbered from 0: colIsLog is 10 and colChildID is 19.
''' </summary>
Public Enum enumDiaryCols
    colID
    colDate
    colType                   ' literal for user
    colStatus
    colSubjectName
    colSubjectType
    colCategory
    colText
    colDollars
    colUserName
    colIsLog                  ' hidden stuff
    colLogDiaryID
    colLogDate
    colSubjectID
    colSubjectTypeID
    colStatusID
    colTypeID
    colCategoryID
    colParentID
    colChildID
End Enum

''' <summary>
''' Order differs from enumDiaryCols (Text is 4, colText is 7), so one must not index the other.
''' </summary>
Public Enum enumDiaryGridCols
    ID = 0
    [Date]
    Type
    Status
    Text
    SubjectName
    SubjectType
    Category
    UserName
    SubjectID
    SubjectTypeID
    StatusID
    TypeID
    CategoryID
End Enum

Public Enum enumDiaryCategories
    Any = 0
    Contacts
    Rels
    Note
End Enum

Public Enum enumDiaryRecType
    ' tblDiaryRecordType ---------------
    InitialContact = 1
End Enum

' log categories and types written to cmlog.txt; 0 means none given
Public Enum enumGSCMerrorCategory
    DBupdateError = 1
End Enum

Public Enum enumCategory
    SystemClasses = 1
End Enum

Public Enum LogType
    err = 1
End Enum

Public Enum enumDiaryStandardEntriesCols
    ID = 0
    SubjectTypeID
    SubjectCategoryID
    RecordTypeID
    Text
    Days
    Repeat
End Enum

Public Enum enumReportTypes
    List = 0
    Details
    Relations
    Labels
    LabelsAll
End Enum
