-- The user data database (config AppUserDataPath + AppUserDataDB), read through MainConnection.
-- SQLite schema for the Jet stand-in (stubs/Jet): the declared types give the program Long, Byte,
-- Boolean (YESNO: never Null, No by default, as in Jet) and Date (DATETIME) values; an
-- AUTOINCREMENT key is an AutoNumber. User_ID, UserGroup_ID, DateTimeStamp and Published are set
-- on every new row of the tables that have them.
-- EvalDates ships empty: setup writes its first row, the day of install.

CREATE TABLE EvalDates (
    EvalDate_ID INTEGER PRIMARY KEY AUTOINCREMENT,
    EvalDate TEXT COLLATE NOCASE,
    Context TEXT COLLATE NOCASE
);

CREATE TABLE Users (
    User_ID INTEGER PRIMARY KEY AUTOINCREMENT,
    UserName TEXT COLLATE NOCASE NOT NULL UNIQUE,
    UserPassword TEXT COLLATE NOCASE,
    UserFullName TEXT COLLATE NOCASE,
    UserRole TEXT COLLATE NOCASE,
    UserGroup_ID INTEGER
);

CREATE TABLE Contacts (
    Contact_ID INTEGER PRIMARY KEY AUTOINCREMENT,
    FirstName TEXT COLLATE NOCASE,
    LastName TEXT COLLATE NOCASE,
    BusinessName TEXT COLLATE NOCASE,
    Salutation_ID INTEGER,
    ContactGroup_ID INTEGER,
    ContactSubGroup_ID INTEGER,
    Address_ID INTEGER,
    PhoneNumber_ID INTEGER,
    EmailAddress_ID INTEGER,
    ContactProfile_ID INTEGER,
    ContactStatistic_ID INTEGER,
    ImageGraphic_ID INTEGER,
    ICQ_ID INTEGER,
    MSNMessenger_ID INTEGER,
    WebAddress1_ID INTEGER,
    WebAddress2_ID INTEGER,
    IPAddress_ID INTEGER,
    User_ID INTEGER,
    UserGroup_ID INTEGER,
    DateTimeStamp DATETIME,
    Published YESNO NOT NULL ON CONFLICT REPLACE DEFAULT 0
);

CREATE TABLE PhoneNumbers (
    PhoneNumber_ID INTEGER PRIMARY KEY AUTOINCREMENT,
    Contact_ID INTEGER,
    Address_ID INTEGER,
    PhoneNumber TEXT COLLATE NOCASE,
    PhoneExt TEXT COLLATE NOCASE,
    PhoneNumberDesc TEXT COLLATE NOCASE,
    CallBetStartHr TINYINT,
    CallBetStartMin TINYINT,
    CallBetEndHr TINYINT,
    CallBetEndMin TINYINT,
    CallBetStartAm YESNO NOT NULL ON CONFLICT REPLACE DEFAULT 0,
    CallBetEndAm YESNO NOT NULL ON CONFLICT REPLACE DEFAULT 0,
    User_ID INTEGER,
    UserGroup_ID INTEGER,
    DateTimeStamp DATETIME,
    Published YESNO NOT NULL ON CONFLICT REPLACE DEFAULT 0
);

CREATE TABLE EmailAddress (
    EmailAddress_ID INTEGER PRIMARY KEY AUTOINCREMENT,
    Contact_ID INTEGER,
    EmailAddress TEXT COLLATE NOCASE,
    EmailAddressDesc TEXT COLLATE NOCASE,
    User_ID INTEGER,
    UserGroup_ID INTEGER,
    DateTimeStamp DATETIME,
    Published YESNO NOT NULL ON CONFLICT REPLACE DEFAULT 0
);

CREATE TABLE Addresses (
    Address_ID INTEGER PRIMARY KEY AUTOINCREMENT,
    Contact_ID INTEGER,
    StreetNumber TEXT COLLATE NOCASE,
    UnitNumber TEXT COLLATE NOCASE,
    FloorNumber TEXT COLLATE NOCASE,
    BuzzCode TEXT COLLATE NOCASE,
    POBoxStation TEXT COLLATE NOCASE,
    PostalZip TEXT COLLATE NOCASE,
    DescNotes TEXT COLLATE NOCASE,
    LocationName TEXT COLLATE NOCASE,
    AddressDesc TEXT COLLATE NOCASE,
    StreetName_ID INTEGER,
    District_ID INTEGER,
    CityTown_ID INTEGER,
    ProvinceState_ID INTEGER,
    Country_ID INTEGER,
    IsMailingAddress YESNO NOT NULL ON CONFLICT REPLACE DEFAULT 0,
    Is24Hour YESNO NOT NULL ON CONFLICT REPLACE DEFAULT 0,
    User_ID INTEGER,
    UserGroup_ID INTEGER,
    DateTimeStamp DATETIME,
    Published YESNO NOT NULL ON CONFLICT REPLACE DEFAULT 0
);

CREATE TABLE Country (
    Country_ID INTEGER PRIMARY KEY AUTOINCREMENT,
    Country TEXT COLLATE NOCASE,
    User_ID INTEGER,
    UserGroup_ID INTEGER,
    DateTimeStamp DATETIME,
    Published YESNO NOT NULL ON CONFLICT REPLACE DEFAULT 0
);

CREATE TABLE ProvinceState (
    ProvinceState_ID INTEGER PRIMARY KEY AUTOINCREMENT,
    ProvinceState TEXT COLLATE NOCASE,
    Country_ID INTEGER,
    User_ID INTEGER,
    UserGroup_ID INTEGER,
    DateTimeStamp DATETIME,
    Published YESNO NOT NULL ON CONFLICT REPLACE DEFAULT 0
);

CREATE TABLE CityTown (
    CityTown_ID INTEGER PRIMARY KEY AUTOINCREMENT,
    CityTown TEXT COLLATE NOCASE,
    ProvinceState_ID INTEGER,
    User_ID INTEGER,
    UserGroup_ID INTEGER,
    DateTimeStamp DATETIME,
    Published YESNO NOT NULL ON CONFLICT REPLACE DEFAULT 0
);

CREATE TABLE Districts (
    District_ID INTEGER PRIMARY KEY AUTOINCREMENT,
    District TEXT COLLATE NOCASE,
    CityTown_ID INTEGER,
    User_ID INTEGER,
    UserGroup_ID INTEGER,
    DateTimeStamp DATETIME,
    Published YESNO NOT NULL ON CONFLICT REPLACE DEFAULT 0
);

CREATE TABLE StreetNames (
    StreetName_ID INTEGER PRIMARY KEY AUTOINCREMENT,
    StreetName TEXT COLLATE NOCASE,
    District_ID INTEGER,
    User_ID INTEGER,
    UserGroup_ID INTEGER,
    DateTimeStamp DATETIME,
    Published YESNO NOT NULL ON CONFLICT REPLACE DEFAULT 0
);

CREATE TABLE ContactGroup (
    ContactGroup_ID INTEGER PRIMARY KEY AUTOINCREMENT,
    ContactGroup TEXT COLLATE NOCASE,
    User_ID INTEGER,
    UserGroup_ID INTEGER,
    DateTimeStamp DATETIME,
    Published YESNO NOT NULL ON CONFLICT REPLACE DEFAULT 0
);

CREATE TABLE ContactSubGroup (
    ContactSubGroup_ID INTEGER PRIMARY KEY AUTOINCREMENT,
    ContactSubGroup TEXT COLLATE NOCASE,
    ContactGroup_ID INTEGER,
    User_ID INTEGER,
    UserGroup_ID INTEGER,
    DateTimeStamp DATETIME,
    Published YESNO NOT NULL ON CONFLICT REPLACE DEFAULT 0
);

CREATE TABLE Salutations (
    Salutation_ID INTEGER PRIMARY KEY AUTOINCREMENT,
    Salutation TEXT COLLATE NOCASE,
    User_ID INTEGER,
    UserGroup_ID INTEGER,
    DateTimeStamp DATETIME,
    Published YESNO NOT NULL ON CONFLICT REPLACE DEFAULT 0
);

CREATE TABLE AnniversaryTypes (
    AnniversaryType_ID INTEGER PRIMARY KEY AUTOINCREMENT,
    AnniversaryType TEXT COLLATE NOCASE,
    User_ID INTEGER,
    UserGroup_ID INTEGER,
    DateTimeStamp DATETIME,
    Published YESNO NOT NULL ON CONFLICT REPLACE DEFAULT 0
);

CREATE TABLE EyeColors (
    EyeColor_ID INTEGER PRIMARY KEY AUTOINCREMENT,
    EyeColor TEXT COLLATE NOCASE,
    User_ID INTEGER,
    UserGroup_ID INTEGER,
    DateTimeStamp DATETIME,
    Published YESNO NOT NULL ON CONFLICT REPLACE DEFAULT 0
);

CREATE TABLE HairColors (
    HairColor_ID INTEGER PRIMARY KEY AUTOINCREMENT,
    HairColor TEXT COLLATE NOCASE,
    User_ID INTEGER,
    UserGroup_ID INTEGER,
    DateTimeStamp DATETIME,
    Published YESNO NOT NULL ON CONFLICT REPLACE DEFAULT 0
);

CREATE TABLE MajorInterests (
    MajorInterest_ID INTEGER PRIMARY KEY AUTOINCREMENT,
    MajorInterest TEXT COLLATE NOCASE,
    User_ID INTEGER,
    UserGroup_ID INTEGER,
    DateTimeStamp DATETIME,
    Published YESNO NOT NULL ON CONFLICT REPLACE DEFAULT 0
);

CREATE TABLE FavoriteFoods (
    FavoriteFood_ID INTEGER PRIMARY KEY AUTOINCREMENT,
    FavoriteFood TEXT COLLATE NOCASE,
    User_ID INTEGER,
    UserGroup_ID INTEGER,
    DateTimeStamp DATETIME,
    Published YESNO NOT NULL ON CONFLICT REPLACE DEFAULT 0
);

CREATE TABLE Professions (
    Profession_ID INTEGER PRIMARY KEY AUTOINCREMENT,
    Profession TEXT COLLATE NOCASE,
    User_ID INTEGER,
    UserGroup_ID INTEGER,
    DateTimeStamp DATETIME,
    Published YESNO NOT NULL ON CONFLICT REPLACE DEFAULT 0
);

CREATE TABLE RelationTypes (
    RelationType_ID INTEGER PRIMARY KEY AUTOINCREMENT,
    RelationType TEXT COLLATE NOCASE,
    User_ID INTEGER,
    UserGroup_ID INTEGER,
    DateTimeStamp DATETIME,
    Published YESNO NOT NULL ON CONFLICT REPLACE DEFAULT 0
);

CREATE TABLE Education (
    Education_ID INTEGER PRIMARY KEY AUTOINCREMENT,
    Education TEXT COLLATE NOCASE,
    User_ID INTEGER,
    UserGroup_ID INTEGER,
    DateTimeStamp DATETIME,
    Published YESNO NOT NULL ON CONFLICT REPLACE DEFAULT 0
);

CREATE TABLE ContactNotes (
    ContactNote_ID INTEGER PRIMARY KEY AUTOINCREMENT,
    Contact_ID INTEGER,
    ContactNote TEXT COLLATE NOCASE,
    DateTimeAdded DATETIME,
    DateTimeModified DATETIME,
    User_ID INTEGER,
    UserGroup_ID INTEGER,
    DateTimeStamp DATETIME,
    Published YESNO NOT NULL ON CONFLICT REPLACE DEFAULT 0
);

CREATE TABLE ContactProfile (
    ContactProfile_ID INTEGER PRIMARY KEY AUTOINCREMENT,
    Contact_ID INTEGER,
    PseudonymNickName TEXT COLLATE NOCASE,
    ContactID TEXT COLLATE NOCASE,
    DOBInception DATETIME,
    AnniversaryMonth TINYINT,
    AnniversaryDay TINYINT,
    Gender TEXT COLLATE NOCASE,
    Height TEXT COLLATE NOCASE,
    Weight TEXT COLLATE NOCASE,
    AnniversaryType_ID INTEGER,
    EyeColor_ID INTEGER,
    HairColor_ID INTEGER,
    MajorInterest_ID INTEGER,
    FavoriteFood_ID INTEGER,
    Education_ID INTEGER,
    Profession_ID INTEGER,
    RelationType_ID INTEGER,
    User_ID INTEGER,
    UserGroup_ID INTEGER,
    DateTimeStamp DATETIME,
    Published YESNO NOT NULL ON CONFLICT REPLACE DEFAULT 0
);

CREATE TABLE ContactStatistics (
    ContactStatistic_ID INTEGER PRIMARY KEY AUTOINCREMENT,
    DateAdded DATETIME,
    DateLastAccessed DATETIME,
    DateLastModified DATETIME,
    TimesAccessed INTEGER,
    User_ID INTEGER,
    UserGroup_ID INTEGER,
    DateTimeStamp DATETIME,
    Published YESNO NOT NULL ON CONFLICT REPLACE DEFAULT 0
);

CREATE TABLE ContactThumbnails (
    ContactThumbnail_ID INTEGER PRIMARY KEY AUTOINCREMENT,
    Contact_ID INTEGER,
    ImageGraphic_ID INTEGER,
    ImageThumbNail BLOB,
    User_ID INTEGER,
    UserGroup_ID INTEGER,
    DateTimeStamp DATETIME,
    Published YESNO NOT NULL ON CONFLICT REPLACE DEFAULT 0
);

CREATE TABLE ICQ (
    ICQ_ID INTEGER PRIMARY KEY AUTOINCREMENT,
    Contact_ID INTEGER,
    ICQNumber TEXT COLLATE NOCASE,
    ICQNickName TEXT COLLATE NOCASE,
    User_ID INTEGER,
    UserGroup_ID INTEGER,
    DateTimeStamp DATETIME,
    Published YESNO NOT NULL ON CONFLICT REPLACE DEFAULT 0
);

CREATE TABLE MSNMessenger (
    MSNMessenger_ID INTEGER PRIMARY KEY AUTOINCREMENT,
    Contact_ID INTEGER,
    MSNMessengerNickName TEXT COLLATE NOCASE,
    User_ID INTEGER,
    UserGroup_ID INTEGER,
    DateTimeStamp DATETIME,
    Published YESNO NOT NULL ON CONFLICT REPLACE DEFAULT 0
);

CREATE TABLE WebAddress (
    WebAddress_ID INTEGER PRIMARY KEY AUTOINCREMENT,
    Contact_ID INTEGER,
    WebAddress TEXT COLLATE NOCASE,
    User_ID INTEGER,
    UserGroup_ID INTEGER,
    DateTimeStamp DATETIME,
    Published YESNO NOT NULL ON CONFLICT REPLACE DEFAULT 0
);

CREATE TABLE IPAddress (
    IPAddress_ID INTEGER PRIMARY KEY AUTOINCREMENT,
    Contact_ID INTEGER,
    IPAddress TEXT COLLATE NOCASE,
    IPPort TEXT COLLATE NOCASE,
    IPAddressDesc TEXT COLLATE NOCASE,
    User_ID INTEGER,
    UserGroup_ID INTEGER,
    DateTimeStamp DATETIME,
    Published YESNO NOT NULL ON CONFLICT REPLACE DEFAULT 0
);

-- The one user: a "Default User" with no password, signed in without the login dialog.
INSERT INTO Users (UserName, UserPassword, UserFullName, UserRole, UserGroup_ID) VALUES ('default', '', 'Default User', 'Default User', 1);
