' enums from database
Public Enum enumRelCols7
    ''' <summary>
    ''' Values are column ordinals, and the number ending each member matches its enum's number;
    ''' reordering shifts every lookup by position.
    ''' </summary>
    ID7 = 0
    Type7 = 1
    IDparent7 = 2
    IDchild7 = 3
    dateStart7 = 4
    dateEnd7 = 5
    Status7 = 6
    Comment7 = 7
    parentName7 = 8
    childName7 = 9 ' is parent or child
    TypeLiteral7 = 10
    ChildTypeLiteral7 = 11
    StatusLiteral7 = 12
End Enum


''' <summary>
''' Columns 0 to 9 are shown, 10 to 17 carry raw values for sorting and 18 to 29 hold relationship
''' counts.
''' </summary>
Public Enum enumContactsListCols8
    ID8 = 0
    Name8 = 1
    TypeLiteral8 = 2
    StatusLiteral8 = 3
    Email8 = 4
    postStreet18 = 5
    postStreet28 = 6
    postTown8 = 7
    postState8 = 8
    postPostCode8 = 9
    'fields used for sorting
    Type8 = 10
    LastName8 = 11
    Status8 = 12
    Town8 = 13
    PostCode8 = 14
    Age8 = 15
    Gender8 = 16
    Skills8 = 17
    ' counts of relationships
    Mentees8 = 18
    Childs8 = 19
    Employees8 = 20
    SchoolStudents8 = 21
    TeacherPupils8 = 22
    Participants8 = 23
    Mentors8 = 24
    Parents8 = 25
    Employers8 = 26
    Schools8 = 27
    Teachers8 = 28
    Events8 = 29

End Enum

''' <summary>
''' Values must equal the IDs stored in tblContactType; they are not consecutive, so a new member
''' takes its ID from the table.
''' </summary>
Public Enum enumContactTypes2
    ' tblContactType --------------------
    All2 = 0
    Mentor2 = 1
    Mentee2 = 2
    Parent2 = 3
    Client2 = 4
    Teacher2 = 5
    Person2 = 99
    School2 = 104
    Organisation2 = 106
    Business2 = 108
    Event2 = 110
End Enum

''' <summary>
''' Values must equal the IDs in tblStatus, not positions.
''' </summary>
Public Enum enumStatus4
    ' tblStatus ------------------------
    Enquiry4 = 1
    Pending4 = 10
    Current4 = 20
    Finished4 = 80
    Rejected4 = 90
End Enum

''' <summary>
''' Ordinals span several source tables, so a new field must leave every later ordinal matching its
''' column.
''' </summary>
Public Enum enumContactCols5
    ID5 = 0
    Type5 = 1
    FirstName5 = 2
    OtherNames5 = 3
    LastName5 = 4
    Street15 = 5
    Street25 = 6
    Town5 = 7
    State5 = 8
    Postcode5 = 9
    postStreet15 = 10
    postStreet25 = 11
    postTown5 = 12
    postState5 = 13
    postPostcode5 = 14
    HomePhone5 = 15
    WorkPhone5 = 16
    Mobile5 = 17
    Fax5 = 18
    Email5 = 19
    DOB5 = 20
    Gender5 = 21
    Skills5 = 22
    EnquiryDate5 = 23
    AppliedDate5 = 24
    AcceptedDate5 = 25
    DeregisteredDate5 = 26
    Comment5 = 27
    Status5 = 28
    Referedfrom5 = 29
    ' fields from tblContactYouth
    ySchoolYear5 = 30
    yCommentPre5 = 31
    yCommentPost5 = 32
    ' fields from tblContactMentor
    mEmployment5 = 33
    mEducation5 = 34
    mReferee15 = 35
    mReferee25 = 36
    mRefereesChecked5 = 37
    mTrainingDone5 = 38
    mPoliceCheckDone5 = 39
    'fields from tblContact
    Privacy5 = 40
    ' extra fields
    oldid5 = 41
    TypeLiteral5 = 42
    StatusLiteral5 = 43
    Name5 = 44
End Enum


''' <summary>
''' Only emptyset11 is set; the others count on from it, so DiaryEntriesIncRels11 is 4.
''' </summary>
Public Enum enumDiaryDSOptions11
    ' types of  diary datasets to generate
    emptyset11 = 0
    DiaryEntries11
    LogEntries11
    AllEntries11
    DiaryEntriesIncRels11
End Enum

''' <summary>
''' Numbered from 0: colIsLog10 is 10 and colChildID10 is 19.
''' </summary>
Public Enum enumDiaryCols10
    colID10
    colDate10
    colType10                   ' literal for user
    colStatus10
    colSubjectName10
    colSubjectType10
    colCategory10
    colText10
    colDollars10
    colUserName10
    colIsLog10                  ' hidden stuff
    colLogDiaryID10
    colLogDate10
    colSubjectID10
    colSubjectTypeID10
    colStatusID10
    colTypeID10
    colCategoryID10
    colParentID10
    colChildID10
End Enum

''' <summary>
''' Order differs from enumDiaryCols10 (Text12 is 4, colText10 is 7), so one must not index the
''' other.
''' </summary>
Public Enum enumDiaryGridCols12
    ID12 = 0
    Date12
    Type12
    Status12
    Text12
    SubjectName12
    SubjectType12
    Category12
    UserName12
    SubjectID12
    SubjectTypeID12
    StatusID12
    TypeID12
    CategoryID12
End Enum

Public Enum enumDiaryCategories13
    Any13 = 0
    Contacts13
    Rels13
    Note13
End Enum

Public Enum enumDiaryRecType
    ' tblDiaryRecordType ---------------
    InitialContact1 = 1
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

Public Enum enumDiaryStandardEntriesCols14
    ID14 = 0
    SubjectTypeID14
    SubjectCategoryID14
    RecordTypeID14
    Text14
    Days14
    Repeat14
End Enum

Public Enum enumReportTypes6
    List6 = 0
    Details6
    Relations6
    Labels6
    LabelsAll6
End Enum
