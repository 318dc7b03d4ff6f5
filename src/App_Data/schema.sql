-- Tables of the licence administration page, and the rows of a new install.
CREATE TABLE [Licenses] (
    LicenseType nvarchar(50) NOT NULL PRIMARY KEY,
    RegistrationName nvarchar(100) NOT NULL,
    NoLicenses int NOT NULL,
    DisplayLabel nvarchar(50) NOT NULL,
    SupportExpires nvarchar(10) NULL,
    RegistrationKey nvarchar(4000) NOT NULL,
    TrialPeriod nvarchar(4000) NOT NULL
);

CREATE TABLE [Notifications] (
    NotificationType nvarchar(50) NOT NULL,
    UserID nvarchar(100) NOT NULL,
    Notification nvarchar(1000) NOT NULL
);

CREATE TABLE [DebugInfo] (
    DebugType nvarchar(50) NOT NULL,
    DebugInfo nvarchar(4000) NOT NULL,
    Severity nvarchar(20) NOT NULL,
    UserID nvarchar(100) NULL,
    DateAdded datetime NOT NULL
);

CREATE TABLE [SecurityAdministrators] (
    UserID nvarchar(100) NOT NULL,
    Role nvarchar(100) NOT NULL
);

INSERT INTO [Licenses] (LicenseType, RegistrationName, NoLicenses, DisplayLabel, SupportExpires, RegistrationKey, TrialPeriod) VALUES ('Client Access Licenses', 'Trial', 5, 'Unlicensed', NULL, '', '');
INSERT INTO [Licenses] (LicenseType, RegistrationName, NoLicenses, DisplayLabel, SupportExpires, RegistrationKey, TrialPeriod) VALUES ('Annual Support', 'Trial', 0, 'Not Purchased', NULL, '', '');
INSERT INTO [Licenses] (LicenseType, RegistrationName, NoLicenses, DisplayLabel, SupportExpires, RegistrationKey, TrialPeriod) VALUES ('Password Reset Portal', 'Trial', 0, 'Not Purchased', NULL, '', '');
INSERT INTO [Licenses] (LicenseType, RegistrationName, NoLicenses, DisplayLabel, SupportExpires, RegistrationKey, TrialPeriod) VALUES ('Remote Site Locations', 'Trial', 0, 'Not Purchased', NULL, '', '');

INSERT INTO [Notifications] (NotificationType, UserID, Notification) VALUES ('Trial Days', 'admin', 'The trial period ends soon.');

INSERT INTO [SecurityAdministrators] (UserID, Role) VALUES ('admin', 'PS License Information');
