-- The resource database (config AppResourcePath + AppResourceDB), read through BackupConnection.
-- SQLite schema for the Jet stand-in (stubs/Jet): the declared types give the program Long,
-- Boolean (YESNO) and Date (DATETIME) values; an AUTOINCREMENT key is an AutoNumber.

CREATE TABLE ProdCtrl (
    ProdCtrl_ID INTEGER PRIMARY KEY AUTOINCREMENT,
    ProductSiteURL TEXT COLLATE NOCASE,
    DownloadURL TEXT COLLATE NOCASE,
    DownloadPath TEXT COLLATE NOCASE,
    ProductName TEXT COLLATE NOCASE,
    ProductEdition TEXT COLLATE NOCASE,
    ProductVersion TEXT COLLATE NOCASE,
    BuildDate TEXT COLLATE NOCASE,
    SupportEmailAddress TEXT COLLATE NOCASE,
    CommentsEmailAddress TEXT COLLATE NOCASE,
    ErrorReportEmailAddress TEXT COLLATE NOCASE
);

INSERT INTO ProdCtrl (ProductSiteURL, DownloadURL, DownloadPath, ProductName, ProductEdition, ProductVersion,
    BuildDate, SupportEmailAddress, CommentsEmailAddress, ErrorReportEmailAddress)
VALUES ('http://127.0.0.1:8321/', 'http://127.0.0.1:8321/', 'Updates\', '321-Contact.Net', 'Personal Edition', '1.2',
    '2007-01-15', 'support@localhost', 'comments@localhost', 'errors@localhost');
