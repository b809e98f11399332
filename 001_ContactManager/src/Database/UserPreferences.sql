-- The user preferences database (config AppUserPreferencesPath + AppUserPreferencesDB), read
-- through RepairConnection. SQLite schema for the Jet stand-in (stubs/Jet): the declared types
-- give the program Long, Byte, Boolean (YESNO: never Null, No by default, as in Jet) and Date
-- (DATETIME) values; an AUTOINCREMENT key is an AutoNumber.

CREATE TABLE SystemParameters (
    SystemParameter_ID INTEGER PRIMARY KEY AUTOINCREMENT,
    LastImageAutoFileNameCnt INTEGER,
    SMTPAddress TEXT COLLATE NOCASE,
    SMTPEmailAddress TEXT COLLATE NOCASE,
    LastWebPageSearchDrv TEXT COLLATE NOCASE,
    LastContactID INTEGER,
    LastBackupLocationUsed TEXT COLLATE NOCASE,
    LastLoginUserName TEXT COLLATE NOCASE
);

CREATE TABLE AppMessage (
    AppMessage_ID INTEGER PRIMARY KEY,
    AppMessage TEXT COLLATE NOCASE,
    MessageCaption TEXT COLLATE NOCASE,
    RtfFile TEXT COLLATE NOCASE,
    Width INTEGER,
    Height INTEGER,
    Printable YESNO NOT NULL ON CONFLICT REPLACE DEFAULT 0,
    Persistent YESNO NOT NULL ON CONFLICT REPLACE DEFAULT 0,
    DiscardChecked YESNO NOT NULL ON CONFLICT REPLACE DEFAULT 0,
    Disposable YESNO NOT NULL ON CONFLICT REPLACE DEFAULT 0,
    Disposed YESNO NOT NULL ON CONFLICT REPLACE DEFAULT 0
);

CREATE TABLE Register (
    Register_ID INTEGER PRIMARY KEY AUTOINCREMENT,
    FirstName TEXT COLLATE NOCASE,
    LastName TEXT COLLATE NOCASE,
    CompanyName TEXT COLLATE NOCASE,
    EmailAddress TEXT COLLATE NOCASE,
    UserType TEXT COLLATE NOCASE,
    RegisterDate DATETIME
);

CREATE TABLE Preferences (
    Preference_ID INTEGER PRIMARY KEY AUTOINCREMENT,
    ContactGroup_ID INTEGER,
    ContactSubGroup_ID INTEGER,
    CityTown_ID INTEGER,
    ProvinceState_ID INTEGER,
    Country_ID INTEGER,
    AddressDesc TEXT COLLATE NOCASE,
    PhoneNumberDesc TEXT COLLATE NOCASE,
    AreaCode TEXT COLLATE NOCASE,
    CallBetStartHr TINYINT,
    CallBetStartMin TINYINT,
    CallBetEndHr TINYINT,
    CallBetEndMin TINYINT,
    CallBetStartAm YESNO NOT NULL ON CONFLICT REPLACE DEFAULT 0,
    CallBetEndAm YESNO NOT NULL ON CONFLICT REPLACE DEFAULT 0,
    SearchContactsUsing TEXT COLLATE NOCASE,
    SearchBusinessesUsing TEXT COLLATE NOCASE,
    SearchWebSitesUsing TEXT COLLATE NOCASE
);

CREATE TABLE FormSizes (
    FormSize_ID INTEGER PRIMARY KEY AUTOINCREMENT,
    User_ID INTEGER,
    FormName TEXT COLLATE NOCASE,
    DesktopWidth INTEGER,
    DesktopHeight INTEGER,
    FormWidth INTEGER,
    FormHeight INTEGER,
    FormTop INTEGER,
    FormLeft INTEGER
);

CREATE TABLE ImageZoomFormSizes (
    ImageZoomFormSize_ID INTEGER PRIMARY KEY AUTOINCREMENT,
    Contact_ID INTEGER,
    DefaultFormTop INTEGER,
    DefaultFormLeft INTEGER,
    DefaultFormWidth INTEGER,
    DefaultFormHeight INTEGER,
    FormWidth INTEGER,
    FormHeight INTEGER,
    FormTop INTEGER,
    FormLeft INTEGER
);

CREATE TABLE MRUContacts (
    MRUContact_ID INTEGER PRIMARY KEY AUTOINCREMENT,
    Contact_ID INTEGER,
    ContactName TEXT COLLATE NOCASE,
    IsChecked YESNO NOT NULL ON CONFLICT REPLACE DEFAULT 0,
    DateTimeStamp DATETIME
);

CREATE TABLE MRUBusinesses (
    MRUBusiness_ID INTEGER PRIMARY KEY AUTOINCREMENT,
    Contact_ID INTEGER,
    BusinessName TEXT COLLATE NOCASE,
    IsChecked YESNO NOT NULL ON CONFLICT REPLACE DEFAULT 0,
    DateTimeStamp DATETIME
);

CREATE TABLE ImageGraphics (
    ImageGraphic_ID INTEGER PRIMARY KEY AUTOINCREMENT,
    Contact_ID INTEGER,
    ImageTitle TEXT COLLATE NOCASE,
    PathName TEXT COLLATE NOCASE,
    FileName TEXT COLLATE NOCASE
);

INSERT INTO SystemParameters (LastImageAutoFileNameCnt, LastContactID) VALUES (0, 0);

INSERT INTO Preferences (ContactGroup_ID, ContactSubGroup_ID, CityTown_ID, ProvinceState_ID, Country_ID,
    AddressDesc, PhoneNumberDesc, AreaCode, CallBetStartHr, CallBetStartMin, CallBetEndHr, CallBetEndMin,
    CallBetStartAm, CallBetEndAm, SearchContactsUsing, SearchBusinessesUsing, SearchWebSitesUsing)
VALUES (0, 0, 0, 0, 0, '', '', '', 0, 0, 0, 0, 0, 0, 'Last Name', 'Business Name', 'Favorites Title');

-- "|" starts a new line in a message.
INSERT INTO AppMessage (AppMessage_ID, MessageCaption, AppMessage, Printable, Persistent, Disposable) VALUES
    (1, '321-Contact.Net', '321-Contact.Net keeps your contacts in one place: names, addresses, phone numbers, e-mail and Internet addresses, notes and pictures.', 1, 1, 1),
    (2, 'Add a Contact', 'Type the first and last name, or the business name, and save.|Addresses, phone numbers and e-mail addresses can be added once the contact is saved.', 1, 1, 1),
    (3, 'Miscellaneous', 'Keep personal details of the contact here: nickname, date of birth, anniversary, relation and interests.', 1, 1, 1),
    (4, 'Internet', 'Keep the contact''s web addresses, ICQ number, MSN Messenger name and IP address here.', 1, 1, 1),
    (5, 'Image', 'Attach a picture to the contact: browse for an image file or paste one from the clipboard, then save.', 1, 1, 1),
    (6, 'Notes', 'Keep dated notes about the contact. Notes can be searched and printed.', 1, 1, 1),
    (7, 'Summary', 'A summary of the contact''s details, which can be copied or printed.', 1, 1, 1),
    (8, 'Reports', 'Preview or print a report of all contacts, or of one group and sub-group.', 1, 1, 1),
    (9, 'Group E-mail', 'Find contacts, add them to the To, Cc or Bcc lists and send the message with your e-mail program.', 1, 1, 1),
    (10, 'Password', 'Set a user name and password. They are asked for the next time 321-Contact.Net starts.', 1, 1, 1),
    (11, '321-Contact.Net', '321-Contact.Net is still running.|Closing the window only hides it; choose Exit from the File menu to quit.', 0, 1, 1),
    (800, 'Import from Outlook Express', 'In Outlook Express choose File, Export, Address Book, and save it as a comma separated text file.|Then select that file here and import it.', 1, 1, 1),
    (801, 'Import from Eudora', 'Importing from Eudora is not available in this version.', 0, 1, 1),
    (900, 'Update', 'The update is downloaded when you close this message.|The progress window shows how far the download got; its Cancel button stops it.', 0, 0, 0),
    (950, 'Welcome', 'Welcome to 321-Contact.Net.|Your 31-day evaluation starts today. Register to keep adding contacts after the evaluation.', 1, 0, 1),
    (951, 'Evaluation Ended', 'Your 31-day evaluation of 321-Contact.Net has ended.|Adding contacts is disabled until you register.', 1, 0, 0),
    (1000, 'License Agreement', '321-Contact.Net License Agreement||This copy of 321-Contact.Net is licensed, not sold, to one user on one computer.|You may use it free of charge for a 31-day evaluation. To go on using it after the evaluation you must register it with an Unlock Key for your computer.|You may not copy, sell, rent or share an Unlock Key, and you may not change or take apart the program.|The program is provided "as is", without warranty of any kind. The author is not liable for any loss of data or other damage from its use.||By installing or using 321-Contact.Net you accept this agreement.', 1, 0, 0);

-- MRUContacts and MRUBusinesses hold exactly 10 slots; an empty slot has no DateTimeStamp.
INSERT INTO MRUContacts (Contact_ID, IsChecked) VALUES (0, 0), (0, 0), (0, 0), (0, 0), (0, 0), (0, 0), (0, 0), (0, 0), (0, 0), (0, 0);
INSERT INTO MRUBusinesses (Contact_ID, IsChecked) VALUES (0, 0), (0, 0), (0, 0), (0, 0), (0, 0), (0, 0), (0, 0), (0, 0), (0, 0), (0, 0);
