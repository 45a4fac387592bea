-- The database of the phone-call monitoring system, in SQLite's dialect. The data store creates
-- it from this file when it opens a database that holds no tables yet.

CREATE TABLE xPrivileges (PrivilegeID INTEGER PRIMARY KEY AUTOINCREMENT, PrivilegeLevel INTEGER, PrivilegeDescription VARCHAR(100));
CREATE TABLE xUsers (UserID INTEGER PRIMARY KEY AUTOINCREMENT, UserName VARCHAR(50), UserPassword VARCHAR(50), UserIsActive BOOLEAN,
    PrivilegeID INTEGER REFERENCES xPrivileges (PrivilegeID));
CREATE TABLE xDepartment (DepartmentID INTEGER PRIMARY KEY AUTOINCREMENT, DepartmentCode VARCHAR(50), DepartmentName VARCHAR(100), DepartmentIsActive BOOLEAN);
CREATE TABLE xSalutation (SalutationID INTEGER PRIMARY KEY AUTOINCREMENT, SalutationName VARCHAR(50));
CREATE TABLE xCompanyTypes (CompanyTypeID INTEGER PRIMARY KEY AUTOINCREMENT, CompanyTypeName VARCHAR(100), CompanyTypeShow BOOLEAN);
CREATE TABLE xCompanies (CompanyID INTEGER PRIMARY KEY AUTOINCREMENT, CompanyCode VARCHAR(50), CompanyName VARCHAR(256), CompanyABN VARCHAR(50),
    CompanyDate DATETIME, CompanyIsActive BOOLEAN, CompanyNote TEXT, CompanyTypeID INTEGER REFERENCES xCompanyTypes (CompanyTypeID), CompanyWebsite VARCHAR(256));
CREATE TABLE xContacts (ContactID INTEGER PRIMARY KEY AUTOINCREMENT, ContactCode VARCHAR(50), ContactPosition VARCHAR(100), ContactFirstName VARCHAR(100),
    ContactLastName VARCHAR(100), ContactInitials VARCHAR(10), ContactPhone1 VARCHAR(50), ContactPhone2 VARCHAR(50), ContactMobile VARCHAR(50),
    ContactFax VARCHAR(50), ContactEmail VARCHAR(256), ContactNote TEXT, ContactIsActive BOOLEAN,
    SalutationID INTEGER REFERENCES xSalutation (SalutationID), CompanyID INTEGER REFERENCES xCompanies (CompanyID),
    DepartmentID INTEGER REFERENCES xDepartment (DepartmentID), ContactPicture BLOB);
CREATE TABLE xAddressTypes (AddressTypeID INTEGER PRIMARY KEY AUTOINCREMENT, AddressTypeName VARCHAR(100), AddressTypeShow BOOLEAN);
CREATE TABLE xSuburbs (SuburbID INTEGER PRIMARY KEY AUTOINCREMENT, SuburbName VARCHAR(100));
CREATE TABLE xStates (StateID INTEGER PRIMARY KEY AUTOINCREMENT, StateName VARCHAR(100));
CREATE TABLE xPostcodes (PostcodeID INTEGER PRIMARY KEY AUTOINCREMENT, PostcodeNumber VARCHAR(20));
CREATE TABLE xCountries (CountryID INTEGER PRIMARY KEY AUTOINCREMENT, CountryCode VARCHAR(10), CountryName VARCHAR(100));
CREATE TABLE xAddresses (AddressID INTEGER PRIMARY KEY AUTOINCREMENT, AddressLine1 VARCHAR(256), AddressLine2 VARCHAR(256),
    AddressTypeID INTEGER REFERENCES xAddressTypes (AddressTypeID), SuburbID INTEGER REFERENCES xSuburbs (SuburbID),
    StateID INTEGER REFERENCES xStates (StateID), PostcodeID INTEGER REFERENCES xPostcodes (PostcodeID),
    CountryID INTEGER REFERENCES xCountries (CountryID), CompanyID INTEGER REFERENCES xCompanies (CompanyID));
CREATE TABLE xStatus (StatusID INTEGER PRIMARY KEY AUTOINCREMENT, StatusName VARCHAR(100));
CREATE TABLE xAttachmentType (AttachmentTypeID INTEGER PRIMARY KEY AUTOINCREMENT, AttachmentTypeDescription VARCHAR(100), AttachmentTypeIsActive BOOLEAN);
CREATE TABLE xAttachment (AttachmentID INTEGER PRIMARY KEY AUTOINCREMENT, ForeignID SMALLINT, AttachmentFileName VARCHAR(256),
    AttachmentTypeID INTEGER REFERENCES xAttachmentType (AttachmentTypeID));
CREATE TABLE xConfigurations (ConfigurationKey VARCHAR(100) PRIMARY KEY, ConfigurationValue VARCHAR(256), ConfigurationPC VARCHAR(100));
CREATE TABLE xDefaults (DefaultID INTEGER PRIMARY KEY AUTOINCREMENT, DefaultKey VARCHAR(100), DefaultValue VARCHAR(256));
CREATE TABLE xLicenses (LicenseKey VARCHAR(100) PRIMARY KEY, LicenseValue VARCHAR(256), LicenseDate DATETIME);
CREATE TABLE xLicenseServer (LicenseServerKey VARCHAR(100) PRIMARY KEY, LicenseServerValue VARCHAR(256), LicenseServerDate DATETIME);
CREATE TABLE xErrorLogging (LogId INTEGER PRIMARY KEY AUTOINCREMENT, LogDescription INTEGER, LogDate DATETIME, UserID INTEGER REFERENCES xUsers (UserID));

CREATE TABLE CallStatus (CallStatusID INTEGER PRIMARY KEY AUTOINCREMENT, CallStatus VARCHAR(50));
CREATE TABLE CallPriority (CallPriorityID INTEGER PRIMARY KEY AUTOINCREMENT, CallPriority VARCHAR(50) NOT NULL);
CREATE TABLE CallReferral (CallReferralID INTEGER PRIMARY KEY AUTOINCREMENT, CallReferralSource VARCHAR(100));
CREATE TABLE CallEnquiryType (CallEnquiryTypeID INTEGER PRIMARY KEY AUTOINCREMENT, CallEnquiryType VARCHAR(256));
CREATE TABLE CompanyTradeAs (CompanyTradeAsID INTEGER PRIMARY KEY AUTOINCREMENT, TradeAsID INTEGER NOT NULL,
    CompanyID INTEGER NOT NULL REFERENCES xCompanies (CompanyID));
CREATE TABLE UserInfo (UserInfoID INTEGER PRIMARY KEY AUTOINCREMENT, UserInfoEmail VARCHAR(50), UserInfoIsSendNotification BOOLEAN,
    UserInfoFirstName VARCHAR(100), UserInfoLastName VARCHAR(100), UserInfoEnableDesktopAlert BOOLEAN, UserID INTEGER REFERENCES xUsers (UserID));
CREATE TABLE [Call] (callID INTEGER PRIMARY KEY AUTOINCREMENT, CallDate DATETIME, CallEnquiry VARCHAR(256), CallNotes TEXT, CustomerID INTEGER,
    CallCompletedDate DATETIME, CallPendingDate DATETIME, CallFollowupDate DATETIME, CallContactPhone VARCHAR(256), CallContactFax VARCHAR(256),
    CallContactMobile VARCHAR(256), CallContactEmail VARCHAR(256),
    CallReferralID INTEGER REFERENCES CallReferral (CallReferralID), CallPriorityID INTEGER REFERENCES CallPriority (CallPriorityID),
    CallStatusID INTEGER REFERENCES CallStatus (CallStatusID), UserID INTEGER REFERENCES xUsers (UserID),
    xUserLoggedByUserID INTEGER REFERENCES xUsers (UserID), ContactID INTEGER REFERENCES xContacts (ContactID),
    CompanyTradeAsID INTEGER REFERENCES CompanyTradeAs (CompanyTradeAsID), CallEnquiryTypeID INTEGER REFERENCES CallEnquiryType (CallEnquiryTypeID));
CREATE TABLE CallMessage (CallMessageID INTEGER PRIMARY KEY AUTOINCREMENT, CallMessageDate DATETIME, CallMessage TEXT, CallMessageTitle VARCHAR(256),
    CallStatusID INTEGER REFERENCES CallStatus (CallStatusID), xUsersFromUserID INTEGER REFERENCES xUsers (UserID),
    xUsersToUserID INTEGER REFERENCES xUsers (UserID));

-- The stored procedures that the adapters call by name. The data store runs the body with the
-- command's parameters bound. An ID of 0, an empty keyword or a False date flag leaves that
-- filter out.
CREATE TABLE StoredProcedure (ProcedureName VARCHAR(100) PRIMARY KEY, ProcedureBody TEXT NOT NULL);

-- The calls that match the filters, newest first. Customer is the company of the call's contact
-- and ReferTo the user the call is referred to.
INSERT INTO StoredProcedure VALUES ('SearchCall', '
SELECT C.callID AS ID, C.CallDate AS CallDate, CO.CompanyName AS Customer, ET.CallEnquiryType AS EnquiryType,
    RU.UserName AS ReferTo, P.CallPriority AS Priority, S.CallStatus AS Status, C.CallContactPhone AS Phone,
    C.CallEnquiry AS Enquiry, LU.UserName AS LoggedByUserName
FROM [Call] C
    LEFT JOIN xContacts CT ON CT.ContactID = C.ContactID
    LEFT JOIN xCompanies CO ON CO.CompanyID = CT.CompanyID
    LEFT JOIN CallEnquiryType ET ON ET.CallEnquiryTypeID = C.CallEnquiryTypeID
    LEFT JOIN xUsers RU ON RU.UserID = C.UserID
    LEFT JOIN CallPriority P ON P.CallPriorityID = C.CallPriorityID
    LEFT JOIN CallStatus S ON S.CallStatusID = C.CallStatusID
    LEFT JOIN xUsers LU ON LU.UserID = C.xUserLoggedByUserID
WHERE (@blnEnableDate = 0 OR C.CallDate BETWEEN @dateStart AND @dateEnd)
    AND (@lngCompanyID = 0 OR CT.CompanyID = @lngCompanyID)
    AND (@lngTradeAsID = 0 OR C.CompanyTradeAsID = @lngTradeAsID)
    AND (@lngStatusID = 0 OR C.CallStatusID = @lngStatusID)
    AND (@lngPriorityID = 0 OR C.CallPriorityID = @lngPriorityID)
    AND (@lngReferToID = 0 OR C.UserID = @lngReferToID)
    AND (@lngCustomerID = 0 OR C.CustomerID = @lngCustomerID)
    AND (@lngEnquiryTypeID = 0 OR C.CallEnquiryTypeID = @lngEnquiryTypeID)
ORDER BY C.CallDate DESC, C.callID DESC');

-- The messages that match the filters; the keyword is looked for in the title and the text.
INSERT INTO StoredProcedure VALUES ('SearchMessage', '
SELECT M.CallMessageID AS MessageID, M.CallMessageDate AS MessageDate, M.CallMessageTitle AS Title, M.CallMessage AS Message,
    M.CallStatusID AS StatusID, S.CallStatus AS Status, M.xUsersFromUserID AS FromUserID, M.xUsersToUserID AS ToUserID,
    FU.UserName AS FromUser, TU.UserName AS ToUser
FROM CallMessage M
    LEFT JOIN CallStatus S ON S.CallStatusID = M.CallStatusID
    LEFT JOIN xUsers FU ON FU.UserID = M.xUsersFromUserID
    LEFT JOIN xUsers TU ON TU.UserID = M.xUsersToUserID
WHERE (@blnIsUseDateRange = 0 OR M.CallMessageDate BETWEEN @dateStart AND @dateEnd)
    AND (@lngToUserID = 0 OR M.xUsersToUserID = @lngToUserID)
    AND (IFNULL(@strKeyword, '''') = '''' OR M.CallMessageTitle LIKE ''%'' || @strKeyword || ''%'' OR M.CallMessage LIKE ''%'' || @strKeyword || ''%'')
    AND (@lngStatusID = 0 OR M.CallStatusID = @lngStatusID)
ORDER BY M.CallMessageDate DESC, M.CallMessageID DESC');

-- For each user, the calls referred to them: completed ones have a completed date, pending and
-- follow-up ones a pending or follow-up date and no completed date, and unprocessed ones none of
-- the three.
INSERT INTO StoredProcedure VALUES ('GetUserStats', '
SELECT U.UserName AS Name,
    SUM(C.callID IS NOT NULL AND C.CallCompletedDate IS NULL AND C.CallPendingDate IS NULL AND C.CallFollowupDate IS NULL) AS Unprocessed,
    SUM(C.CallCompletedDate IS NOT NULL) AS Completed,
    SUM(C.CallCompletedDate IS NULL AND C.CallPendingDate IS NOT NULL) AS Pending,
    SUM(C.CallCompletedDate IS NULL AND C.CallFollowupDate IS NOT NULL) AS FollowUp,
    COUNT(C.callID) AS [All]
FROM xUsers U LEFT JOIN [Call] C ON C.UserID = U.UserID
GROUP BY U.UserID, U.UserName
ORDER BY U.UserName');
