-- RalmeVan database schema for MariaDB (10.11), database `ralmevan`.
-- Tables of the database-first models RalmeVanDbContext and ReportsContext (table and column
-- names as in 002_RalmeVanData/src/Model/*.ssdl) and the ASP.NET Identity 2.2.1 tables that
-- IdentityDbContext(Of IdentityUser) reads. Idempotent: run it again at will.
-- Load with: mysql ralmevan < schema.sql
-- Relationships are declared in the models only (plus indexes here), as the code deletes some
-- parents before their children; the Identity tables keep their own cascading foreign keys.

CREATE DATABASE IF NOT EXISTS `ralmevan` CHARACTER SET utf8mb4;
USE `ralmevan`;

-- ASP.NET Identity 2.2.1 (AspNetUsers also carries the Hometown column of the AspNetUser entity).
CREATE TABLE IF NOT EXISTS `AspNetUsers` (
  `Id` VARCHAR(128) NOT NULL,
  `Hometown` LONGTEXT NULL,
  `Email` VARCHAR(256) NULL,
  `EmailConfirmed` TINYINT(1) NOT NULL,
  `PasswordHash` LONGTEXT NULL,
  `SecurityStamp` LONGTEXT NULL,
  `PhoneNumber` LONGTEXT NULL,
  `PhoneNumberConfirmed` TINYINT(1) NOT NULL,
  `TwoFactorEnabled` TINYINT(1) NOT NULL,
  `LockoutEndDateUtc` DATETIME NULL,
  `LockoutEnabled` TINYINT(1) NOT NULL,
  `AccessFailedCount` INT NOT NULL,
  `UserName` VARCHAR(256) NOT NULL,
  PRIMARY KEY (`Id`),
  UNIQUE KEY `UserNameIndex` (`UserName`)
) ENGINE=InnoDB DEFAULT CHARSET=utf8mb4;

CREATE TABLE IF NOT EXISTS `AspNetRoles` (
  `Id` VARCHAR(128) NOT NULL,
  `Name` VARCHAR(256) NOT NULL,
  PRIMARY KEY (`Id`),
  UNIQUE KEY `RoleNameIndex` (`Name`)
) ENGINE=InnoDB DEFAULT CHARSET=utf8mb4;

CREATE TABLE IF NOT EXISTS `AspNetUserRoles` (
  `UserId` VARCHAR(128) NOT NULL,
  `RoleId` VARCHAR(128) NOT NULL,
  PRIMARY KEY (`UserId`, `RoleId`),
  KEY `IX_UserId` (`UserId`),
  KEY `IX_RoleId` (`RoleId`),
  CONSTRAINT `FK_AspNetUserRoles_AspNetUsers_UserId` FOREIGN KEY (`UserId`) REFERENCES `AspNetUsers` (`Id`) ON DELETE CASCADE,
  CONSTRAINT `FK_AspNetUserRoles_AspNetRoles_RoleId` FOREIGN KEY (`RoleId`) REFERENCES `AspNetRoles` (`Id`) ON DELETE CASCADE
) ENGINE=InnoDB DEFAULT CHARSET=utf8mb4;

CREATE TABLE IF NOT EXISTS `AspNetUserClaims` (
  `Id` INT NOT NULL AUTO_INCREMENT,
  `UserId` VARCHAR(128) NOT NULL,
  `ClaimType` LONGTEXT NULL,
  `ClaimValue` LONGTEXT NULL,
  PRIMARY KEY (`Id`),
  KEY `IX_UserId` (`UserId`),
  CONSTRAINT `FK_AspNetUserClaims_AspNetUsers_UserId` FOREIGN KEY (`UserId`) REFERENCES `AspNetUsers` (`Id`) ON DELETE CASCADE
) ENGINE=InnoDB DEFAULT CHARSET=utf8mb4;

CREATE TABLE IF NOT EXISTS `AspNetUserLogins` (
  `LoginProvider` VARCHAR(128) NOT NULL,
  `ProviderKey` VARCHAR(128) NOT NULL,
  `UserId` VARCHAR(128) NOT NULL,
  PRIMARY KEY (`LoginProvider`, `ProviderKey`, `UserId`),
  KEY `IX_UserId` (`UserId`),
  CONSTRAINT `FK_AspNetUserLogins_AspNetUsers_UserId` FOREIGN KEY (`UserId`) REFERENCES `AspNetUsers` (`Id`) ON DELETE CASCADE
) ENGINE=InnoDB DEFAULT CHARSET=utf8mb4;

-- Identity roles that the code names (GetRoles/IsInRole/AddToRole).
INSERT IGNORE INTO `AspNetRoles` (`Id`, `Name`) VALUES
  ('2b0c1e52-6d3a-4f1e-9a57-000000000001', 'Admin'),
  ('2b0c1e52-6d3a-4f1e-9a57-000000000002', 'PartnerAPIUser'),
  ('2b0c1e52-6d3a-4f1e-9a57-000000000003', 'Distributor'),
  ('2b0c1e52-6d3a-4f1e-9a57-000000000004', 'DataCenterProvisioning'),
  ('2b0c1e52-6d3a-4f1e-9a57-000000000005', 'CustomAuthenticationUser');

-- MySql.Data.Entity 6.9.5 sends EF's canonical CurrentUtcDateTime() (DateTime.UtcNow in a LINQ
-- query, e.g. TokenServices) to the server as a function call of that name.
CREATE FUNCTION IF NOT EXISTS `CurrentUtcDateTime`() RETURNS DATETIME NOT DETERMINISTIC RETURN UTC_TIMESTAMP();

-- RalmeVanDbContext and ReportsContext tables.
CREATE TABLE IF NOT EXISTS `CustomAuthenticationRoles` (
  `CustomAuthenticationRoleId` INT NOT NULL AUTO_INCREMENT,
  `RoleName` LONGTEXT NULL,
  PRIMARY KEY (`CustomAuthenticationRoleId`)
) ENGINE=InnoDB DEFAULT CHARSET=utf8mb4;

CREATE TABLE IF NOT EXISTS `CustomAuthenticationUsers` (
  `CustomAuthenticationUserId` INT NOT NULL AUTO_INCREMENT,
  `UserId` VARCHAR(128) NULL,
  `PartnerId` INT NOT NULL,
  `Firstname` LONGTEXT NULL,
  `Lastname` LONGTEXT NULL,
  `ProfileImage` LONGBLOB NULL,
  `ProfileImageMimeType` LONGTEXT NULL,
  `ActiveDirectoryUser` TINYINT(1) NOT NULL,
  `TwoFactorCode` LONGTEXT NULL,
  `TwoFactorEnabled` TINYINT(1) NULL,
  `TwoFactorUseSMS` TINYINT(1) NULL,
  `TwoFactorUseEmail` TINYINT(1) NULL,
  `TwoFactorCodeExpiration` DATETIME NULL,
  `TwoFactorRequestId` LONGTEXT NULL,
  `TwoFactorPhone` LONGTEXT NULL,
  `TwoFactorEmail` LONGTEXT NULL,
  `TwoFactorUpdateRequired` TINYINT(1) NULL,
  `PrimaryAdmin` TINYINT(1) NULL,
  PRIMARY KEY (`CustomAuthenticationUserId`),
  KEY `IX_CustomAuthenticationUsers_UserId` (`UserId`)
) ENGINE=InnoDB DEFAULT CHARSET=utf8mb4;

CREATE TABLE IF NOT EXISTS `CustomAuthenticationUserRoles` (
  `CustomAuthenticationUserRoleId` INT NOT NULL AUTO_INCREMENT,
  `UserId` VARCHAR(128) NULL,
  `CustomAuthenticationRoleId` INT NOT NULL,
  PRIMARY KEY (`CustomAuthenticationUserRoleId`),
  KEY `IX_CustomAuthenticationUserRoles_UserId` (`UserId`)
) ENGINE=InnoDB DEFAULT CHARSET=utf8mb4;

CREATE TABLE IF NOT EXISTS `CustomAuthenticationChildRoles` (
  `CustomAuthenticationChildRoleId` INT NOT NULL AUTO_INCREMENT,
  `CustomAuthenticationRoleId` INT NOT NULL,
  `RoleName` LONGTEXT NULL,
  PRIMARY KEY (`CustomAuthenticationChildRoleId`),
  KEY `IX_CustomAuthenticationChildRoles_CustomAuthenticationRoleId` (`CustomAuthenticationRoleId`)
) ENGINE=InnoDB DEFAULT CHARSET=utf8mb4;

CREATE TABLE IF NOT EXISTS `CustomAuthenticationUserChildRoles` (
  `CustomAuthenticationUserChildRoleId` INT NOT NULL AUTO_INCREMENT,
  `UserId` VARCHAR(128) NULL,
  `CustomAuthenticationChildRoleId` INT NOT NULL,
  PRIMARY KEY (`CustomAuthenticationUserChildRoleId`),
  KEY `IX_CustomAuthenticationUserChildRoles_UserId` (`UserId`)
) ENGINE=InnoDB DEFAULT CHARSET=utf8mb4;

CREATE TABLE IF NOT EXISTS `APILogs` (
  `APILogId` INT NOT NULL AUTO_INCREMENT,
  `Message` LONGTEXT NULL,
  `StackTrace` LONGTEXT NULL,
  `Request` LONGTEXT NULL,
  `APILogDateTime` DATETIME NOT NULL,
  `APILogLevel` LONGTEXT NULL,
  `ApiName` LONGTEXT NULL,
  `DataCenter` LONGTEXT NULL,
  PRIMARY KEY (`APILogId`)
) ENGINE=InnoDB DEFAULT CHARSET=utf8mb4;

CREATE TABLE IF NOT EXISTS `APIUsers` (
  `APIUsersID` INT NOT NULL AUTO_INCREMENT,
  `UserId` VARCHAR(128) NULL,
  `APIKey` VARCHAR(128) NULL,
  `PartnerID` INT NULL,
  `ReadOnly` TINYINT(1) NOT NULL,
  `CreatedDate` DATETIME NULL,
  `CreatedBy` LONGTEXT NULL,
  `UpdatedDate` DATETIME NULL,
  `UpdatedBy` LONGTEXT NULL,
  `DistributorId` INT NULL,
  PRIMARY KEY (`APIUsersID`),
  KEY `IX_APIUsers_UserId` (`UserId`),
  KEY `IX_APIUsers_APIKey` (`APIKey`)
) ENGINE=InnoDB DEFAULT CHARSET=utf8mb4;

CREATE TABLE IF NOT EXISTS `dradario_Applications` (
  `id` INT NOT NULL AUTO_INCREMENT,
  `Application` LONGTEXT NULL,
  `CreatedBy` LONGTEXT NULL,
  `CreatedDate` INT NULL,
  `ModifiedBy` LONGTEXT NULL,
  `ModifiedDate` INT NULL,
  `Subscription` INT NULL,
  `Supported` INT NULL,
  `ItemNumber` LONGTEXT NULL,
  `CreatedDateTime` DATETIME NULL,
  `ModifiedDateTime` DATETIME NULL,
  `SubscriptionOnly` INT NULL,
  `VersionInfoNotRequired` INT NULL,
  `MultipleVersionsAllowed` INT NULL,
  `HideFromPartners` INT NULL,
  `AppMustBeAssociated` INT NULL,
  `LicenseRequired` INT NULL,
  `NoUserDesktopIcon` INT NULL,
  `RequiresInternetBrowsingEnabled` INT NULL,
  `BillingItemCode` LONGTEXT NULL,
  `ResellerID` INT NULL,
  `VisibleToAllSubPartners` INT NULL,
  `Deleted` TINYINT(1) NULL,
  `DeletedBy` LONGTEXT NULL,
  `DeletedDate` DATETIME NULL,
  `CoreLicense` TINYINT(1) NULL,
  `CoreCount` INT NULL,
  PRIMARY KEY (`id`)
) ENGINE=InnoDB DEFAULT CHARSET=utf8mb4;

CREATE TABLE IF NOT EXISTS `dradario_ClientUsers` (
  `ID` INT NOT NULL AUTO_INCREMENT,
  `ClientID` INT NOT NULL,
  `FirstName` LONGTEXT NULL,
  `LastName` LONGTEXT NULL,
  `UserName` VARCHAR(256) NULL,
  `DesktopUser` INT NULL,
  `Deleted` INT NOT NULL,
  `CreatedBy` LONGTEXT NULL,
  `DeletedBy` LONGTEXT NULL,
  `ModifiedBy` LONGTEXT NULL,
  `CompletedBy` LONGTEXT NULL,
  `ApplicationStatus` LONGTEXT NULL,
  `InitialAccountPassword` LONGTEXT NULL,
  `InitialLoginCompleted` INT NULL,
  `InitialNotificationSent` INT NULL,
  `AccountCreated` INT NULL,
  `PendingDelete` INT NULL,
  `PendingUpdate` INT NULL,
  `PendingDeleteNotification` INT NULL,
  `PendingUpdateNotification` INT NULL,
  `CreatedDateTime` DATETIME NULL,
  `DeletedDateTime` DATETIME NULL,
  `ModifiedDateTime` DATETIME NULL,
  `CompletedDateTime` DATETIME NULL,
  `ExpressUser` INT NULL,
  `ProductivitySoftware` INT NULL,
  `CloudDrive` INT NULL,
  `CWPowerUser` INT NULL,
  `DedicatedServerName` LONGTEXT NULL,
  `LockedForCreateOrUpdate` INT NULL,
  `CWPowerUserInitialServerAppsInstalled` INT NULL,
  `UpgradedToPowerUserDateTime` DATETIME NULL,
  `AddMobileDriveDateTime` DATETIME NULL,
  `DowngradedFromPowerUserDateTime` DATETIME NULL,
  `RemovedMobileDriveDateTime` DATETIME NULL,
  `UpdatedUserName` LONGTEXT NULL,
  `UpgradedToPowerUserBy` LONGTEXT NULL,
  `DowngradedFromPowerUserBy` LONGTEXT NULL,
  `PowerUserTemplate` LONGTEXT NULL,
  `PowerUserTemplateStorageType` LONGTEXT NULL,
  `Email` LONGTEXT NULL,
  `Phone` LONGTEXT NULL,
  `LocalDriveAccessDisabled` TINYINT(1) NULL,
  `LocalDriveAccessEnabled` TINYINT(1) NULL,
  `WakeOnDemand` TINYINT(1) NULL,
  `DelayedDelete` TINYINT(1) NULL,
  `State` INT NULL,
  PRIMARY KEY (`ID`),
  KEY `IX_dradario_ClientUsers_UserName` (`UserName`)
) ENGINE=InnoDB DEFAULT CHARSET=utf8mb4;

CREATE TABLE IF NOT EXISTS `dradario_ResellerClients` (
  `ID` INT NOT NULL AUTO_INCREMENT,
  `ResellerID` INT NULL,
  `CompanyName` LONGTEXT NULL,
  `ClientCode` VARCHAR(128) NULL,
  `Address1` LONGTEXT NULL,
  `Address2` LONGTEXT NULL,
  `City` LONGTEXT NULL,
  `State` LONGTEXT NULL,
  `Zip` LONGTEXT NULL,
  `Country` LONGTEXT NULL,
  `Phone` LONGTEXT NULL,
  `Website` LONGTEXT NULL,
  `ClientLoginIdentifier` LONGTEXT NULL,
  `EstimatedClientSize` LONGTEXT NULL,
  `SpecialInstructions` LONGTEXT NULL,
  `Deleted` INT NULL,
  `CreatedBy` LONGTEXT NULL,
  `DeletedBy` LONGTEXT NULL,
  `ModifiedBy` LONGTEXT NULL,
  `CompletedBy` LONGTEXT NULL,
  `EstimatedDataSize` LONGTEXT NULL,
  `TimeZone` LONGTEXT NULL,
  `HoursOfOperation` LONGTEXT NULL,
  `InitialNotificationSent` INT NULL,
  `ftpPassword` LONGTEXT NULL,
  `AccountCreated` INT NULL,
  `PendingDelete` INT NULL,
  `PendingUpdate` INT NULL,
  `ReasonForDelete` LONGTEXT NULL,
  `PendingDeleteNotification` INT NULL,
  `CreatedDateTime` DATETIME NULL,
  `DeletedDateTime` DATETIME NULL,
  `ModifiedDateTime` DATETIME NULL,
  `CompletedDateTime` DATETIME NULL,
  `PrimaryAccountManager` LONGTEXT NULL,
  `ExpressClient` INT NULL,
  `ExpressID` INT NULL,
  `DisableLocalDriveAccess` INT NULL,
  `DisablePrintingAccess` INT NULL,
  `ForcePasswordComplexity` INT NULL,
  `StandardApplicationListEnabled` INT NULL,
  `EnableTaskManager` INT NULL,
  `EnableInternetExplorer` INT NULL,
  `DataCenter` VARCHAR(128) NULL,
  `PartnerInternalCustomerNumber` LONGTEXT NULL,
  `DesktopType` LONGTEXT NULL,
  `RecurringOrderNumber` LONGTEXT NULL,
  `BillCycleCode` LONGTEXT NULL,
  `MigrationModeEnd` DATETIME NULL,
  `PartnerInternalCW` INT NULL,
  `RemoteAppAccessEnabled` TINYINT(1) NULL,
  `RemoteAppAccessStatus` LONGTEXT NULL,
  `RemoteAppAccessUpdated` TINYINT(1) NULL,
  `AppLockerEnabled` TINYINT(1) NULL,
  `LockedForCreateOrUpdate` TINYINT(1) NULL,
  `UserDataStorage` TINYINT(1) NULL,
  `UserDataStorageUpdated` TINYINT(1) NULL,
  `NewClientType` INT NULL,
  `DataDriveLetter` LONGTEXT NULL,
  `FTPDriveLetter` LONGTEXT NULL,
  `UserHomeDriveLetter` LONGTEXT NULL,
  `UserProfileDisk` TINYINT(1) NULL,
  `DelayedDelete` TINYINT(1) NULL,
  `FileAuditLogging` TINYINT(1) NULL,
  `Demo` TINYINT(1) NULL,
  `MFAEnabled` TINYINT(1) NULL,
  `MaxUserQuota` INT NULL,
  `WVDInitialized` TINYINT(1) NULL,
  `AzureFileServices` TINYINT(1) NULL,
  `NetAppFilesStorageType` LONGTEXT NULL,
  `NetAppFilesStorageSize` INT NULL,
  `NetAppFiles` TINYINT(1) NULL,
  `CloudInsightsTenantId` LONGTEXT NULL,
  `CustomEmailFromAddress` LONGTEXT NULL,
  PRIMARY KEY (`ID`),
  KEY `IX_dradario_ResellerClients_ClientCode` (`ClientCode`),
  KEY `IX_dradario_ResellerClients_DataCenter` (`DataCenter`)
) ENGINE=InnoDB DEFAULT CHARSET=utf8mb4;

CREATE TABLE IF NOT EXISTS `dradario_DataCenters` (
  `DataCenterId` INT NOT NULL AUTO_INCREMENT,
  `DataCenterCode` VARCHAR(128) NULL,
  `DefaultH5PortalAddress` LONGTEXT NULL,
  `DefaultCloudWorkspaceInstallerLink` LONGTEXT NULL,
  `SecureGatewayAddress` LONGTEXT NULL,
  `CurrentCloudWorkspaceWindowsClientVersion` LONGTEXT NULL,
  `QuadaRixWebServiceAddress` LONGTEXT NULL,
  `Location` LONGTEXT NULL,
  `h5PortalGatewayAddress` LONGTEXT NULL,
  `Domain` LONGTEXT NULL,
  `MobileDriveAddress` LONGTEXT NULL,
  `FTPServerAddress` LONGTEXT NULL,
  `ServerConnectionDomain` LONGTEXT NULL,
  `ResourceAllocationType` LONGTEXT NULL,
  `CurrentQuadaRixAPIVersion` LONGTEXT NULL,
  `DeployedQuadaRixAPIVersion` LONGTEXT NULL,
  `LastQuadaRixDeploymentDateTimeUTC` DATETIME NULL,
  `RemoteAppWebAddress` LONGTEXT NULL,
  `DisableProvisioning` TINYINT(1) NULL,
  `CurrentAutomationEngineVersion` LONGTEXT NULL,
  `DeployedAutomationEngineVersion` LONGTEXT NULL,
  `LastAutomationEngineDeploymentDateTimeUTC` DATETIME NULL,
  `VdcToolsVersionRunningAtVdc` LONGTEXT NULL,
  `VdcToolsReleasedVersion` LONGTEXT NULL,
  `VdcToolsReleaseDateUTC` DATETIME NULL,
  `MultiSite` TINYINT(1) NULL,
  `HyperVisor` LONGTEXT NULL,
  `CWClientVersion` LONGTEXT NULL,
  `CWClientURL` LONGTEXT NULL,
  `Status` LONGTEXT NULL,
  `StatusDetail` LONGTEXT NULL,
  `AzureAD_TenantID` LONGTEXT NULL,
  `AzureAD_ClientID` LONGTEXT NULL,
  `AzureAD_SecretKeyEncrypted` LONGTEXT NULL,
  `AzureAD_WVDClientID` LONGTEXT NULL,
  `AzureAD_WVDSecretKeyEncrypted` LONGTEXT NULL,
  `HeartBeatTimeUTC` DATETIME NULL,
  `HeartBeatIntervalMin` INT NULL,
  `Environment` LONGTEXT NULL,
  `CRAUserGroup` LONGTEXT NULL,
  `PAMClientAuthRequired` TINYINT(1) NULL,
  `AzureAD_WVDTenantId` LONGTEXT NULL,
  `WVDEnabled` TINYINT(1) NULL,
  `CloudInsightsTenantId` LONGTEXT NULL,
  `QuadaRixStatus` INT NULL,
  `CwAutomationServiceStatus` INT NULL,
  PRIMARY KEY (`DataCenterId`),
  KEY `IX_dradario_DataCenters_DataCenterCode` (`DataCenterCode`)
) ENGINE=InnoDB DEFAULT CHARSET=utf8mb4;

CREATE TABLE IF NOT EXISTS `cwbradeza_ResellerConfiguredDataCenter` (
  `ResellerID` INT NOT NULL,
  `DataCenterCode` VARCHAR(128) NULL,
  `ResellerConfiguredDataCenterId` INT NOT NULL AUTO_INCREMENT,
  PRIMARY KEY (`ResellerConfiguredDataCenterId`),
  KEY `IX_cwbradeza_ResellerConfiguredDataCenter_DataCenterCode` (`DataCenterCode`)
) ENGINE=InnoDB DEFAULT CHARSET=utf8mb4;

CREATE TABLE IF NOT EXISTS `CompanyCode` (
  `CompanyCodeId` INT NOT NULL AUTO_INCREMENT,
  `CompanyCode` VARCHAR(128) NULL,
  `CompanyName` LONGTEXT NULL,
  `Active` TINYINT(1) NULL,
  `ResellerCode` LONGTEXT NULL,
  `CreatedDate` DATETIME NULL,
  `DeactiveDate` DATETIME NULL,
  `CompanyType` INT NULL,
  `DataCenter` LONGTEXT NULL,
  `ClientType` INT NULL,
  `ExpressId` INT NULL,
  `ProvisioningCollectionId` INT NULL,
  `State` INT NULL,
  PRIMARY KEY (`CompanyCodeId`),
  KEY `IX_CompanyCode_CompanyCode1` (`CompanyCode`)
) ENGINE=InnoDB DEFAULT CHARSET=utf8mb4;

CREATE TABLE IF NOT EXISTS `ClientTypes` (
  `ClientTypeId` INT NOT NULL AUTO_INCREMENT,
  `ClientTypeDescription` LONGTEXT NULL,
  PRIMARY KEY (`ClientTypeId`)
) ENGINE=InnoDB DEFAULT CHARSET=utf8mb4;

CREATE TABLE IF NOT EXISTS `dradario_ClientApplicationVersions` (
  `id` INT NOT NULL AUTO_INCREMENT,
  `ClientID` INT NOT NULL,
  `ApplicationID` INT NOT NULL,
  `ApplicationVersion` LONGTEXT NULL,
  `Subscribed` INT NULL,
  `InstallationStatus` LONGTEXT NULL,
  `InstallationStatusAddtionalInfo` LONGTEXT NULL,
  `InstallationStatusUpdatedDateTime` DATETIME NULL,
  `ModifiedDateTime` DATETIME NULL,
  `ModifiedBy` LONGTEXT NULL,
  `UpgradeToVersion` LONGTEXT NULL,
  `UpgradeAdditionalNotes` LONGTEXT NULL,
  `AddedDateTime` DATETIME NULL,
  `LockedForApplicationInstallation` INT NULL,
  `LockedForApplicationInstallationBy` LONGTEXT NULL,
  `ApplicationAddedBy` LONGTEXT NULL,
  `ApplicationUnInstalled` INT NULL,
  `AssociatedClientAppID` INT NULL,
  `InstalledBy` LONGTEXT NULL,
  `InstalledDateTime` DATETIME NULL,
  `ApplicationRemovedBy` LONGTEXT NULL,
  `InternalNotes` LONGTEXT NULL,
  `IconOrFolderPath` LONGTEXT NULL,
  `ApplicationRemovedDateTime` DATETIME NULL,
  `RemoteAppEnabled` TINYINT(1) NULL,
  `EnableDisableRemoteApp` TINYINT(1) NULL,
  `RemoteAppStatus` LONGTEXT NULL,
  `RemoteAppConfigurationUpdated` TINYINT(1) NULL,
  `PreviousIconOrFolderPath` LONGTEXT NULL,
  `UpgradeCompletedBy` LONGTEXT NULL,
  `UninstalledBy` LONGTEXT NULL,
  `LockedForUpdate` TINYINT(1) NULL,
  `EnableMonitoring` TINYINT(1) NULL,
  PRIMARY KEY (`id`)
) ENGINE=InnoDB DEFAULT CHARSET=utf8mb4;

CREATE TABLE IF NOT EXISTS `dradario_ClientUserApplications` (
  `ID` INT NOT NULL AUTO_INCREMENT,
  `ClientID` INT NULL,
  `UserID` INT NULL,
  `ApplicationID` INT NULL,
  `IsOnDesktop` INT NULL,
  `ClientApplicationID` INT NOT NULL,
  `Updated` INT NULL,
  `AddedOrRemoved` INT NULL,
  `InstalledOnDedicatedUserServer` INT NULL,
  `BradeZavisionFailed` INT NULL,
  `ModifiedBy` LONGTEXT NULL,
  `ModifiedDateTime` DATETIME NULL,
  `AddedBy` LONGTEXT NULL,
  `AddedDateTime` DATETIME NULL,
  `RemovedBy` LONGTEXT NULL,
  `RemovedDateTime` DATETIME NULL,
  PRIMARY KEY (`ID`)
) ENGINE=InnoDB DEFAULT CHARSET=utf8mb4;

CREATE TABLE IF NOT EXISTS `ActivityHistories` (
  `ActivityHistoryID` INT NOT NULL AUTO_INCREMENT,
  `ActivityType` LONGTEXT NULL,
  `PartnerID` INT NULL,
  `ClientID` INT NULL,
  `UserID` INT NULL,
  `ServerName` LONGTEXT NULL,
  `PreviousRAM` INT NULL,
  `PreviousCPU` INT NULL,
  `RAM` INT NULL,
  `CPU` INT NULL,
  `PreviousMachineType` LONGTEXT NULL,
  `MachineType` LONGTEXT NULL,
  `ClientApplicationID` INT NULL,
  `ActivityHistoryDateTimeUTC` DATETIME NULL,
  `PreviousCompanyName` LONGTEXT NULL,
  `PreviousAddress1` LONGTEXT NULL,
  `PreviousAddress2` LONGTEXT NULL,
  `PreviousCity` LONGTEXT NULL,
  `PreviousState` LONGTEXT NULL,
  `PreviousZip` LONGTEXT NULL,
  `PreviousCountry` LONGTEXT NULL,
  `PreviousPhone` LONGTEXT NULL,
  `PreviousWebsite` LONGTEXT NULL,
  `PreviousTimezone` LONGTEXT NULL,
  `PreviousPrimaryAccountManager` LONGTEXT NULL,
  `PreviousDisableLocalDriveAccess` INT NULL,
  `PreviousDisablePrintingAccess` INT NULL,
  `PreviousForcePasswordComplexity` INT NULL,
  `PreviousEnableTaskManager` INT NULL,
  `PreviousRemoteAppAccessEnabled` TINYINT(1) NULL,
  `TotalCloudWorkspaceUsers` INT NULL,
  `Source` LONGTEXT NULL,
  `PreviousApplicationVersion` LONGTEXT NULL,
  `PreviousAppLockerEnabled` TINYINT(1) NULL,
  `UpgradeToVersion` LONGTEXT NULL,
  `DriveLetter` LONGTEXT NULL,
  `DriveSpaceAvailableGB` INT NULL,
  `DriveSpaceTotalGB` INT NULL,
  `PreviousDriveSpaceAvailableGB` INT NULL,
  `PreviousDriveSpaceTotalGB` INT NULL,
  `PreviousLoginIdentifier` LONGTEXT NULL,
  `HyperVisorTemplateName` LONGTEXT NULL,
  `ServerRole` LONGTEXT NULL,
  `StorageType` LONGTEXT NULL,
  `RequestedBy` LONGTEXT NULL,
  `ResourcePoolName` LONGTEXT NULL,
  `AdditionalRAMGB` INT NULL,
  `AdditionalCPU` INT NULL,
  `PreviousUserDataStorage` TINYINT(1) NULL,
  `PreviousClientType` LONGTEXT NULL,
  `PreviousUserName` LONGTEXT NULL,
  `ApplicationServiceId` INT NULL,
  `ApplicationServiceUserId` INT NULL,
  `ApplicationServiceGroupId` INT NULL,
  `DeletedApplicationServiceMember` LONGTEXT NULL,
  `DeletedApplicationServiceMemberCompanyCode` LONGTEXT NULL,
  `SecurityGroupName` LONGTEXT NULL,
  `SecurityGroupMember` LONGTEXT NULL,
  `ServiceBoardRequestId` LONGTEXT NULL,
  `ApplicationServiceMember` LONGTEXT NULL,
  `ApplicationServiceMemberCompanyCode` LONGTEXT NULL,
  `ApplicationServiceApplicationId` INT NULL,
  `DataCenterCode` LONGTEXT NULL,
  PRIMARY KEY (`ActivityHistoryID`)
) ENGINE=InnoDB DEFAULT CHARSET=utf8mb4;

CREATE TABLE IF NOT EXISTS `dradario_ServerRoles` (
  `ServerRoleID` INT NOT NULL AUTO_INCREMENT,
  `ServerRoleName` LONGTEXT NULL,
  `Description` LONGTEXT NULL,
  PRIMARY KEY (`ServerRoleID`)
) ENGINE=InnoDB DEFAULT CHARSET=utf8mb4;

CREATE TABLE IF NOT EXISTS `dradario_ClientApplicationLicenses` (
  `id` INT NOT NULL AUTO_INCREMENT,
  `ClientID` LONGTEXT NULL,
  `ApplicationID` INT NOT NULL,
  `ApplicationLicenseFile` LONGBLOB NULL,
  `MimeType` LONGTEXT NULL,
  `filename` LONGTEXT NULL,
  `ClientApplicationID` INT NULL,
  PRIMARY KEY (`id`)
) ENGINE=InnoDB DEFAULT CHARSET=utf8mb4;

CREATE TABLE IF NOT EXISTS `SubPartnerAssignedApplications` (
  `SubPartnerAssignedApplicationID` INT NOT NULL AUTO_INCREMENT,
  `ApplicationID` INT NOT NULL,
  `SubPartnerID` INT NOT NULL,
  PRIMARY KEY (`SubPartnerAssignedApplicationID`)
) ENGINE=InnoDB DEFAULT CHARSET=utf8mb4;

CREATE TABLE IF NOT EXISTS `PendingClientGroupMembers` (
  `PendingClientGroupMemberID` INT NOT NULL AUTO_INCREMENT,
  `PendingClientGroupId` INT NOT NULL,
  `Member` LONGTEXT NULL,
  PRIMARY KEY (`PendingClientGroupMemberID`),
  KEY `IX_PendingClientGroupMembers_PendingClientGroupId` (`PendingClientGroupId`)
) ENGINE=InnoDB DEFAULT CHARSET=utf8mb4;

CREATE TABLE IF NOT EXISTS `PendingClientGroups` (
  `PendingClientGroupId` INT NOT NULL AUTO_INCREMENT,
  `ClientId` INT NOT NULL,
  `Name` LONGTEXT NULL,
  PRIMARY KEY (`PendingClientGroupId`)
) ENGINE=InnoDB DEFAULT CHARSET=utf8mb4;

CREATE TABLE IF NOT EXISTS `PendingClientApplicationServiceMembers` (
  `PendingClientApplicationServiceMemberId` INT NOT NULL AUTO_INCREMENT,
  `PendingClientApplicationServiceId` INT NOT NULL,
  `Member` LONGTEXT NULL,
  `CompanyCode` LONGTEXT NULL,
  PRIMARY KEY (`PendingClientApplicationServiceMemberId`),
  KEY `IX_PendingClientApplicationServiceMembers_PendingClientApplicati` (`PendingClientApplicationServiceId`)
) ENGINE=InnoDB DEFAULT CHARSET=utf8mb4;

CREATE TABLE IF NOT EXISTS `PendingClientApplicationServices` (
  `PendingClientApplicationServiceId` INT NOT NULL AUTO_INCREMENT,
  `ApplicationServiceCode` LONGTEXT NULL,
  `ClientId` INT NOT NULL,
  PRIMARY KEY (`PendingClientApplicationServiceId`)
) ENGINE=InnoDB DEFAULT CHARSET=utf8mb4;

CREATE TABLE IF NOT EXISTS `ClientApplicationSecurityGroups` (
  `ClientApplicationSecurityGroupId` INT NOT NULL AUTO_INCREMENT,
  `Name` LONGTEXT NULL,
  `ClientApplicationId` INT NOT NULL,
  `ClientId` INT NOT NULL,
  PRIMARY KEY (`ClientApplicationSecurityGroupId`),
  KEY `IX_ClientApplicationSecurityGroups_ClientId` (`ClientId`)
) ENGINE=InnoDB DEFAULT CHARSET=utf8mb4;

CREATE TABLE IF NOT EXISTS `ApplicationServiceProvisioningStatuses` (
  `ApplicationServiceProvisioningStatusId` INT NOT NULL AUTO_INCREMENT,
  `ApplicationServiceId` INT NOT NULL,
  `ProvisioningStatusActionId` INT NOT NULL,
  `Status` LONGTEXT NULL,
  PRIMARY KEY (`ApplicationServiceProvisioningStatusId`)
) ENGINE=InnoDB DEFAULT CHARSET=utf8mb4;

CREATE TABLE IF NOT EXISTS `ClientProvisioningStatuses` (
  `ClientProvisioningStatusId` INT NOT NULL AUTO_INCREMENT,
  `ClientId` INT NOT NULL,
  `ProvisioningStatusActionId` INT NOT NULL,
  `Status` LONGTEXT NULL,
  PRIMARY KEY (`ClientProvisioningStatusId`)
) ENGINE=InnoDB DEFAULT CHARSET=utf8mb4;

CREATE TABLE IF NOT EXISTS `ProvisioningStatusActions` (
  `ProvisioningStatusActionId` INT NOT NULL AUTO_INCREMENT,
  `Action` LONGTEXT NULL,
  PRIMARY KEY (`ProvisioningStatusActionId`)
) ENGINE=InnoDB DEFAULT CHARSET=utf8mb4;

CREATE TABLE IF NOT EXISTS `ApplicationServiceApplicationLicenses` (
  `ApplicationServiceApplicationLicenseId` INT NOT NULL AUTO_INCREMENT,
  `ApplicationServiceApplicationId` INT NOT NULL,
  `License` LONGBLOB NULL,
  `FileName` LONGTEXT NULL,
  `MimeType` LONGTEXT NULL,
  PRIMARY KEY (`ApplicationServiceApplicationLicenseId`),
  KEY `IX_ApplicationServiceApplicationLicenses_ApplicationServiceAppli` (`ApplicationServiceApplicationId`)
) ENGINE=InnoDB DEFAULT CHARSET=utf8mb4;

CREATE TABLE IF NOT EXISTS `ApplicationServiceGroups` (
  `ApplicationServiceGroupId` INT NOT NULL AUTO_INCREMENT,
  `ApplicationServiceId` INT NOT NULL,
  `CompanyCode` LONGTEXT NULL,
  `GroupName` LONGTEXT NULL,
  PRIMARY KEY (`ApplicationServiceGroupId`),
  KEY `IX_ApplicationServiceGroups_ApplicationServiceId` (`ApplicationServiceId`)
) ENGINE=InnoDB DEFAULT CHARSET=utf8mb4;

CREATE TABLE IF NOT EXISTS `ApplicationServices` (
  `ApplicationServiceId` INT NOT NULL AUTO_INCREMENT,
  `ApplicationServiceCode` VARCHAR(128) NULL,
  `partnerId` INT NOT NULL,
  `Name` LONGTEXT NULL,
  `DataCenter` LONGTEXT NULL,
  `DisableLocalDriveAccess` TINYINT(1) NOT NULL,
  `DisablePrintingAccess` TINYINT(1) NOT NULL,
  `provisioningTemplateId` INT NOT NULL,
  `requiresDataShare` TINYINT(1) NOT NULL,
  `Created` TINYINT(1) NOT NULL,
  `PendingUpdate` TINYINT(1) NOT NULL,
  `PendingDelete` TINYINT(1) NOT NULL,
  `UpdatedBy` LONGTEXT NULL,
  `UpdatedDateTime` DATETIME NULL,
  `DeletedBy` LONGTEXT NULL,
  `DeletedDateTime` DATETIME NULL,
  `CreatedBy` LONGTEXT NULL,
  `CreatedDateTime` DATETIME NOT NULL,
  `Deleted` TINYINT(1) NOT NULL,
  `UserProfileDisk` TINYINT(1) NULL,
  `DelayedDelete` TINYINT(1) NULL,
  `DynamicSecurity` TINYINT(1) NULL,
  PRIMARY KEY (`ApplicationServiceId`),
  KEY `IX_ApplicationServices_ApplicationServiceCode` (`ApplicationServiceCode`)
) ENGINE=InnoDB DEFAULT CHARSET=utf8mb4;

CREATE TABLE IF NOT EXISTS `ApplicationServiceUsers` (
  `ApplicationServiceUserId` INT NOT NULL AUTO_INCREMENT,
  `ApplicationServiceId` INT NOT NULL,
  `CompanyCode` LONGTEXT NULL,
  `UserId` INT NOT NULL,
  PRIMARY KEY (`ApplicationServiceUserId`),
  KEY `IX_ApplicationServiceUsers_ApplicationServiceId` (`ApplicationServiceId`)
) ENGINE=InnoDB DEFAULT CHARSET=utf8mb4;

CREATE TABLE IF NOT EXISTS `DataCenterProvisionings` (
  `DataCenterProvisioningId` INT NOT NULL AUTO_INCREMENT,
  `DataCenterCode` VARCHAR(128) NULL,
  `Name` LONGTEXT NULL,
  `AzureInfrastructureUsername` LONGTEXT NULL,
  `AzureInfrastructurePassword` LONGTEXT NULL,
  `AzureInfrastructureSubscriptionId` LONGTEXT NULL,
  `AzureInfrastructureManagmentCertificate` LONGTEXT NULL,
  `AzureInfrastructureTenantId` LONGTEXT NULL,
  `AzureInfrastructureDSApplicationClientId` LONGTEXT NULL,
  `AzureInfrastructureDSApplicationKey` LONGTEXT NULL,
  `AzureInfrastructureDSApplicationName` LONGTEXT NULL,
  `AzureInfrastructureLocation` LONGTEXT NULL,
  `NetworkingStartIPAddress` LONGTEXT NULL,
  `NetworkingEndIPAddress` LONGTEXT NULL,
  `AccountLocalVMAdminUsername` LONGTEXT NULL,
  `AccountLocalVMAdminPassword` LONGTEXT NULL,
  `AccountSMTPUsername` LONGTEXT NULL,
  `AccountSMTPPassword` LONGTEXT NULL,
  `DomainAzureActiveDirectory` TINYINT(1) NULL,
  `DomainFQDN` LONGTEXT NULL,
  `EmailSMTPServer` LONGTEXT NULL,
  `EmailSMTPPort` INT NULL,
  `EmailSMTPRequiresTLS` TINYINT(1) NULL,
  `EmailFromAddress` LONGTEXT NULL,
  `EmailSupportAddress` LONGTEXT NULL,
  `EmailReportAddress` LONGTEXT NULL,
  `WildcardCertificate` LONGBLOB NULL,
  `PartnerId` INT NOT NULL,
  `CreatedBy` LONGTEXT NULL,
  `Status` LONGTEXT NULL,
  `AccountIsValidLocalVMAccount` TINYINT(1) NULL,
  `AccountIsValidSMTPAccount` TINYINT(1) NULL,
  `AccountLocalVMAccountValidationMessage` LONGTEXT NULL,
  `AccountSMTPAccountValidationMessage` LONGTEXT NULL,
  `AzureInfrastructureIsValid` TINYINT(1) NULL,
  `AzureInfrastructureValidationMessage` LONGTEXT NULL,
  `DomainFQDNValidationMessage` LONGTEXT NULL,
  `DomainIsValidFQDN` TINYINT(1) NULL,
  `EmailIsValidSMTP` TINYINT(1) NULL,
  `EmailSMTPValidationMessage` LONGTEXT NULL,
  `PlatformServerNumberOfRDGateways` INT NULL,
  `PlatformServerNumberOfDomainControllers` INT NULL,
  `PlatformServerNumberOfHTML5PortalGateways` INT NULL,
  `PlatformServerFTPServer` TINYINT(1) NULL,
  `PlatformServerMobileDriveServer` TINYINT(1) NULL,
  `NetworkIsValid` TINYINT(1) NULL,
  `NetworkValidationMessage` LONGTEXT NULL,
  `WildcardCertificateValidationMessage` LONGTEXT NULL,
  `IsValidWildcardCertificate` TINYINT(1) NULL,
  `RequestedDateTime` DATETIME NOT NULL,
  `UpdatedBy` LONGTEXT NULL,
  `UpdatedDateTime` DATETIME NULL,
  `WildcardCertificatePassword` LONGTEXT NULL,
  `RemoteDesktopGatewayExternalDNSAddress` LONGTEXT NULL,
  `IsValidRemoteDesktopGatewayExternalDNSAddress` TINYINT(1) NULL,
  `RemoteDesktopGatewayExternalDNSAddressValidationMessage` LONGTEXT NULL,
  `HTML5GatewayExternalDNSAddress` LONGTEXT NULL,
  `IsValidHTML5GatewayExternalDNSAddress` TINYINT(1) NULL,
  `CWMGRExternalDNSAddress` LONGTEXT NULL,
  `CWMGRExternalDNSValidationMessage` LONGTEXT NULL,
  `IsValidCWMGRExternalDNSAddress` TINYINT(1) NULL,
  `HTML5GatewayExternalDNSAddressValidationMessage` LONGTEXT NULL,
  `Level3TechnicianAccountsValidationMessage` LONGTEXT NULL,
  `IsValidLevel3TechnicianAccounts` TINYINT(1) NULL,
  `DomainServerConnectionDNSAddress` LONGTEXT NULL,
  `DomainIsValidServerConnectionDNSAddress` TINYINT(1) NULL,
  `DomainServerConnectionDNSAddressValidationMessage` LONGTEXT NULL,
  `DomainIsValidAzureActiveDirectory` TINYINT(1) NULL,
  `DomainAzureActiveDirectoryValidationMessage` LONGTEXT NULL,
  `HyperVisor` LONGTEXT NULL,
  `AccountSQLSAPassword` LONGTEXT NULL,
  `AccountIsValidSQLSAPassword` TINYINT(1) NULL,
  `AccountSQLSAPasswordValidationMessage` LONGTEXT NULL,
  `RemoteAppExternalDNSAddress` LONGTEXT NULL,
  `IsValidRemoteAppDNSAddress` TINYINT(1) NULL,
  `RemoteAppExternalDNSAddressValidationMessage` LONGTEXT NULL,
  `FTPExternalDNSAddress` LONGTEXT NULL,
  `IsValidFTPDNSAddress` TINYINT(1) NULL,
  `FTPExternalDNSAddressValidationMessage` LONGTEXT NULL,
  `MobileDriveExternalDNSAddress` LONGTEXT NULL,
  `IsValidMobileDriveDNSAddress` TINYINT(1) NULL,
  `MobileDriveExternalDNSAddressValidationMessage` LONGTEXT NULL,
  `AzureRMDeployment` TINYINT(1) NULL,
  `GCPInfrastructureP12KeyFile` LONGTEXT NULL,
  `GCPInfrastructureOAuthEmail` LONGTEXT NULL,
  `GCPInfrastructureProjectID` LONGTEXT NULL,
  `GCPInfrastructureZone` LONGTEXT NULL,
  `GCPInfrastructureIsValid` TINYINT(1) NULL,
  `GCPInfrastructureValidationMessage` LONGTEXT NULL,
  `WindowsOS` LONGTEXT NULL,
  `TimeZone` LONGTEXT NULL,
  `ThinPrint` TINYINT(1) NULL,
  `IsSingleServerSddc` TINYINT(1) NULL,
  `DNSRegistrationCompleted` TINYINT(1) NULL,
  `AutomaticSSL` TINYINT(1) NULL,
  `AzureDomain` LONGTEXT NULL,
  `AutomaticSMTP` TINYINT(1) NULL,
  `AzureGovernment` TINYINT(1) NULL,
  `NetworkSubnet` LONGTEXT NULL,
  `SPLASubscription` TINYINT(1) NULL,
  `AzureFileServices` TINYINT(1) NULL,
  `IsDomainAlreadyConfigured` TINYINT(1) NULL,
  `IsDomainAlreadyConfiguredIsValid` TINYINT(1) NULL,
  `IsDomainAlreadyConfiguredValidationMessage` LONGTEXT NULL,
  `NetAppFilesStorageType` LONGTEXT NULL,
  `NetAppFilesStorageSize` INT NULL,
  `NetAppFiles` TINYINT(1) NULL,
  `Network` LONGTEXT NULL,
  `ExistingADUsername` LONGTEXT NULL,
  `ExistingADPassword` LONGTEXT NULL,
  `ExistingADNetworkName` LONGTEXT NULL,
  `AWSInfrastructureAccessKey` LONGTEXT NULL,
  `AWSInfrastructureSecretKey` LONGTEXT NULL,
  `AWSInfrastructureRegion` LONGTEXT NULL,
  `AWSInfrastructureIsValid` TINYINT(1) NULL,
  `AWSInfrastructureValidationMessage` LONGTEXT NULL,
  `AzureInfrastructureResourceGroup` LONGTEXT NULL,
  `DeployToExistingNetwork` TINYINT(1) NULL,
  `DomainNetBIOS` LONGTEXT NULL,
  PRIMARY KEY (`DataCenterProvisioningId`),
  KEY `IX_DataCenterProvisionings_DataCenterCode` (`DataCenterCode`)
) ENGINE=InnoDB DEFAULT CHARSET=utf8mb4;

CREATE TABLE IF NOT EXISTS `DataCenterProvisioningsPlatformServers` (
  `DataCenterProvisioningsPlatformServerId` INT NOT NULL AUTO_INCREMENT,
  `DataCenterProvisioningId` INT NOT NULL,
  `Name` LONGTEXT NULL,
  `InternalIPAddress` LONGTEXT NULL,
  `ExternalIPAddress` LONGTEXT NULL,
  PRIMARY KEY (`DataCenterProvisioningsPlatformServerId`),
  KEY `IX_DataCenterProvisioningsPlatformServers_DataCenterProvisioning` (`DataCenterProvisioningId`)
) ENGINE=InnoDB DEFAULT CHARSET=utf8mb4;

CREATE TABLE IF NOT EXISTS `DataCenterProvisioningsProductKeys` (
  `DataCenterProvisioningsProductKeyId` INT NOT NULL AUTO_INCREMENT,
  `DataCenterProvisioningId` INT NOT NULL,
  `SPLAAgreementNumber` LONGTEXT NULL,
  `Office2016StandardProductKey` LONGTEXT NULL,
  `Office2016ProfessionalProductKey` LONGTEXT NULL,
  `Office2013StandardProductKey` LONGTEXT NULL,
  `Office2013ProfessionalProductKey` LONGTEXT NULL,
  `Office2010ProfessionalProductKey` LONGTEXT NULL,
  `Office2010StandardProductKey` LONGTEXT NULL,
  `OS2008R2StandardProductKey` LONGTEXT NULL,
  `OS2008R2EnterpriseProductKey` LONGTEXT NULL,
  `OS2012R2StandardProductKey` LONGTEXT NULL,
  `OS2012R2EnterpriseProductKey` LONGTEXT NULL,
  `OS2008R2DataCenterProductKey` LONGTEXT NULL,
  `OS2012R2DataCenterProductKey` LONGTEXT NULL,
  PRIMARY KEY (`DataCenterProvisioningsProductKeyId`),
  KEY `IX_DataCenterProvisioningsProductKeys_DataCenterProvisioningId` (`DataCenterProvisioningId`)
) ENGINE=InnoDB DEFAULT CHARSET=utf8mb4;

CREATE TABLE IF NOT EXISTS `DataCenterProvisioningsTechAccounts` (
  `DataCenterProvisioningsTechAccountId` INT NOT NULL AUTO_INCREMENT,
  `DataCenterProvisioningId` INT NOT NULL,
  `Username` LONGTEXT NULL,
  `Password` LONGTEXT NULL,
  PRIMARY KEY (`DataCenterProvisioningsTechAccountId`),
  KEY `IX_DataCenterProvisioningsTechAccounts_DataCenterProvisioningId` (`DataCenterProvisioningId`)
) ENGINE=InnoDB DEFAULT CHARSET=utf8mb4;

CREATE TABLE IF NOT EXISTS `DataCenterProvisioningsLogs` (
  `DataCenterProvisioningsLogId` INT NOT NULL AUTO_INCREMENT,
  `DataCenterProvisioningId` INT NOT NULL,
  `DateTime` DATETIME NOT NULL,
  `Operation` LONGTEXT NULL,
  PRIMARY KEY (`DataCenterProvisioningsLogId`),
  KEY `IX_DataCenterProvisioningsLogs_DataCenterProvisioningId` (`DataCenterProvisioningId`)
) ENGINE=InnoDB DEFAULT CHARSET=utf8mb4;

CREATE TABLE IF NOT EXISTS `DataCenterProvisioningsLogsDetails` (
  `DataCenterProvisioningsLogsDetailId` INT NOT NULL AUTO_INCREMENT,
  `DataCenterProvisioningsLogId` INT NOT NULL,
  `DateTime` DATETIME NOT NULL,
  `Detail` LONGTEXT NULL,
  PRIMARY KEY (`DataCenterProvisioningsLogsDetailId`),
  KEY `IX_DataCenterProvisioningsLogsDetails_DataCenterProvisioningsLog` (`DataCenterProvisioningsLogId`)
) ENGINE=InnoDB DEFAULT CHARSET=utf8mb4;

CREATE TABLE IF NOT EXISTS `AccountLockoutAlerts` (
  `AccountLockoutAlertId` INT NOT NULL AUTO_INCREMENT,
  `AccountLockoutAlertGUID` CHAR(36) CHARACTER SET ascii NOT NULL,
  `ClientId` INT NOT NULL,
  `UserId` INT NOT NULL,
  `AlertSentTo` LONGTEXT NULL,
  `AccountLockoutAlertProcessed` TINYINT(1) NOT NULL,
  `AccountLockoutAlertProcessedFromIP` LONGTEXT NULL,
  `AccountLockoutAlertProcessedDateTime` DATETIME NULL,
  PRIMARY KEY (`AccountLockoutAlertId`)
) ENGINE=InnoDB DEFAULT CHARSET=utf8mb4;

CREATE TABLE IF NOT EXISTS `Tokens` (
  `TokenId` INT NOT NULL AUTO_INCREMENT,
  `UserId` VARCHAR(128) NULL,
  `AuthToken` VARCHAR(128) NULL,
  `IssuedOn` DATETIME NOT NULL,
  `ExpiresOn` DATETIME NOT NULL,
  `PartnerCode` LONGTEXT NULL,
  `PartnerId` INT NULL,
  `DataCenterProvisioningCode` LONGTEXT NULL,
  PRIMARY KEY (`TokenId`),
  KEY `IX_Tokens_AuthToken` (`AuthToken`),
  KEY `IX_Tokens_UserId` (`UserId`)
) ENGINE=InnoDB DEFAULT CHARSET=utf8mb4;

CREATE TABLE IF NOT EXISTS `EntityCounts` (
  `EntityCountId` INT NOT NULL AUTO_INCREMENT,
  `ClientId` INT NOT NULL,
  `ApplicationServiceId` INT NOT NULL,
  `ActiveUsers` INT NOT NULL,
  `StandardUsers` INT NOT NULL,
  `PowerUsers` INT NOT NULL,
  `MobileDriveUsers` INT NOT NULL,
  `AddedUsers` INT NOT NULL,
  `DeletedChurnUsers` INT NOT NULL,
  `DeletedNonChurnUsers` INT NOT NULL,
  `TSDServers` INT NOT NULL,
  `PowerUserServers` INT NOT NULL,
  `DataServers` INT NOT NULL,
  `TotalServers` INT NOT NULL,
  `TotalStorage` INT NOT NULL,
  `TotalStorageUsed` INT NOT NULL,
  `TotalAdditionalCPU` INT NOT NULL,
  `TotalAdditionalRam` DECIMAL(18,2) NOT NULL,
  `TotalBaseCPU` INT NOT NULL,
  `TotalBaseRam` DECIMAL(18,2) NOT NULL,
  `TotalCPU` INT NOT NULL,
  `TotalRam` DECIMAL(18,2) NOT NULL,
  `TotalFreeCPU` INT NOT NULL,
  `TotalFreeRAM` INT NOT NULL,
  `TotalPendingCPU` INT NOT NULL,
  `TotalPendingRAM` INT NOT NULL,
  `ReportDate` DATETIME NOT NULL,
  `MFAUsers` INT NULL,
  `UniqueActiveUsersInLast24Hours` INT NULL,
  `MaxConcurrentUsers` INT NULL,
  `UniqueActiveUsersThisMonth` INT NULL,
  PRIMARY KEY (`EntityCountId`)
) ENGINE=InnoDB DEFAULT CHARSET=utf8mb4;

CREATE TABLE IF NOT EXISTS `EntityCountsApplications` (
  `EntityCountsApplicationId` INT NOT NULL AUTO_INCREMENT,
  `EntityCountId` INT NOT NULL,
  `ApplicationId` INT NOT NULL,
  `AssociatedApplicationId` INT NOT NULL,
  `TotalUsers` INT NOT NULL,
  `ClientApplicationId` INT NULL,
  `ApplicationServiceApplicationId` INT NULL,
  PRIMARY KEY (`EntityCountsApplicationId`),
  KEY `IX_EntityCountsApplications_EntityCountId` (`EntityCountId`)
) ENGINE=InnoDB DEFAULT CHARSET=utf8mb4;

CREATE TABLE IF NOT EXISTS `DataCenterSites` (
  `DataCenterSiteId` INT NOT NULL AUTO_INCREMENT,
  `DataCenterId` INT NOT NULL,
  `Name` LONGTEXT NULL,
  `SecureGatewayAddress` LONGTEXT NULL,
  `h5PortalGatewayAddress` LONGTEXT NULL,
  `RemoteAppWebAddress` LONGTEXT NULL,
  `HypervisorType` LONGTEXT NULL,
  `Url` LONGTEXT NULL,
  `OrgName` LONGTEXT NULL,
  `VdcName` LONGTEXT NULL,
  `Network` LONGTEXT NULL,
  `Version` LONGTEXT NULL,
  `PrefixForCacheVms` LONGTEXT NULL,
  `VmNamePrefix` LONGTEXT NULL,
  `DataCenter` LONGTEXT NULL,
  `ResourcePool` LONGTEXT NULL,
  `HostName` LONGTEXT NULL,
  `VMFolder` LONGTEXT NULL,
  `MinRamFreeGB` INT NULL,
  `MinHDFreeSpaceGB` INT NULL,
  `MaxVMsInDataStore` INT NULL,
  `SubscriptionId` LONGTEXT NULL,
  `CertificateIssuerName` LONGTEXT NULL,
  `ZoneName` LONGTEXT NULL,
  `ExcludeDataStores` LONGTEXT NULL,
  `ServiceAccountEmail` LONGTEXT NULL,
  `KeyFileBase64String` LONGTEXT NULL,
  `ProjectId` LONGTEXT NULL,
  `MinHDFreeSpaceInDataStoreGB` INT NULL,
  `TenantId` LONGTEXT NULL,
  `IdentityUrl` LONGTEXT NULL,
  `ComputeUrl` LONGTEXT NULL,
  `NetworkLabel` LONGTEXT NULL,
  `StorageAccount` LONGTEXT NULL,
  `CloudServiceName` LONGTEXT NULL,
  `ManagementCertificate` LONGTEXT NULL,
  `Path` LONGTEXT NULL,
  `VirtualNetworkName` LONGTEXT NULL,
  `Location` LONGTEXT NULL,
  `MinAvailableCores` INT NULL,
  `MinAvailableCloudServices` INT NULL,
  `Tags` LONGTEXT NULL,
  `HostGroup` LONGTEXT NULL,
  `MinVMFree` INT NULL,
  `SubnetName` LONGTEXT NULL,
  `Cluster` LONGTEXT NULL,
  `CreateVMsWithExternalIPAddress` TINYINT(1) NULL,
  `MaxConcurrentCreateServer` INT NULL,
  `MustUseEvenNumCpus` TINYINT(1) NULL,
  `SecurityGroup` LONGTEXT NULL,
  `ExcludeHosts` LONGTEXT NULL,
  `ExcludeResourcePools` LONGTEXT NULL,
  `ExcludeClusters` LONGTEXT NULL,
  `MustSetIpAddressOfVM` TINYINT(1) NULL,
  `DefaultGateway` LONGTEXT NULL,
  `Subnet` LONGTEXT NULL,
  `HypervisorUserName` LONGTEXT NULL,
  `HypervisorPasswordEncrypted` LONGTEXT NULL,
  `IsDefault` TINYINT(1) NULL,
  `LocalAdminUserName` LONGTEXT NULL,
  `LocalAdminPasswordEncrypted` LONGTEXT NULL,
  `ResourceGroup` LONGTEXT NULL,
  `ClientId` LONGTEXT NULL,
  `UseCustomMachineSizes` TINYINT(1) NULL,
  `HardwareProfile` LONGTEXT NULL,
  `LibraryServer` LONGTEXT NULL,
  `LibraryPath` LONGTEXT NULL,
  `RecoveryServicesVault` LONGTEXT NULL,
  `ExcludeDiskVolumes` LONGTEXT NULL,
  `MaxConcurrentChangeResources` INT NULL,
  `Status` LONGTEXT NULL,
  `StatusDetail` LONGTEXT NULL,
  `StorageSyncName` LONGTEXT NULL,
  `StorageAccountForScript` LONGTEXT NULL,
  `EachVmInUniqueVapp` TINYINT(1) NULL,
  `LoadVhdsAsTemplates` TINYINT(1) NULL,
  `PrimaryDnsServer` LONGTEXT NULL,
  `SecondaryDnsServer` LONGTEXT NULL,
  `SetDnsAddress` TINYINT(1) NULL,
  `CpuFamily` LONGTEXT NULL,
  `AzureNetAppFilesAccount` LONGTEXT NULL,
  `ResourceGroupForVms` LONGTEXT NULL,
  `ResourceGroupForVnets` LONGTEXT NULL,
  `ResourceGroupForAzureNetApp` LONGTEXT NULL,
  `ResourceGroupForLogAnalytics` LONGTEXT NULL,
  `Enabled` TINYINT(1) NULL,
  `IsDeleted` TINYINT(1) NULL,
  `LastWriteDateTimeUtc` DATETIME NULL,
  PRIMARY KEY (`DataCenterSiteId`)
) ENGINE=InnoDB DEFAULT CHARSET=utf8mb4;

CREATE TABLE IF NOT EXISTS `CWClientTelemetries` (
  `CWClientTelemetryId` INT NOT NULL AUTO_INCREMENT,
  `UserId` INT NOT NULL,
  `TelemetryDate` DATETIME NOT NULL,
  `IPAddress` LONGTEXT NULL,
  `OperatingSystemArchitecture` LONGTEXT NULL,
  `OperatingSystem` LONGTEXT NULL,
  `OperatingSystemVersion` LONGTEXT NULL,
  `OperatingSystemBuild` LONGTEXT NULL,
  `TotalRAM` INT NULL,
  `CPUClockSpeed` INT NULL,
  `CPUManufacturer` LONGTEXT NULL,
  `CPUCoreCount` INT NULL,
  `CPUName` LONGTEXT NULL,
  `Timezone` LONGTEXT NULL,
  `CWClientVersion` LONGTEXT NULL,
  `CWClientOperatingTime` INT NULL,
  `Country` LONGTEXT NULL,
  `Region` LONGTEXT NULL,
  `City` LONGTEXT NULL,
  `PostalCode` LONGTEXT NULL,
  `Latitude` DECIMAL(18,6) NULL,
  `Longitude` DECIMAL(18,6) NULL,
  `ClientId` INT NULL,
  `RDGatewayAddress` LONGTEXT NULL,
  `RDGAvgRoundtripTime` INT NULL,
  `RDGMaxRoundtripTime` INT NULL,
  `RDGMinRoundtripTime` INT NULL,
  PRIMARY KEY (`CWClientTelemetryId`)
) ENGINE=InnoDB DEFAULT CHARSET=utf8mb4;

CREATE TABLE IF NOT EXISTS `CWClientTelemetryApplications` (
  `CWClientTelemetryApplicationId` INT NOT NULL AUTO_INCREMENT,
  `CWClientTelemetryId` INT NOT NULL,
  `Name` LONGTEXT NULL,
  `Version` LONGTEXT NULL,
  `Vendor` LONGTEXT NULL,
  PRIMARY KEY (`CWClientTelemetryApplicationId`),
  KEY `IX_CWClientTelemetryApplications_CWClientTelemetryId` (`CWClientTelemetryId`)
) ENGINE=InnoDB DEFAULT CHARSET=utf8mb4;

CREATE TABLE IF NOT EXISTS `APIUserDeletions` (
  `APIUserDeletionId` INT NOT NULL AUTO_INCREMENT,
  `Username` LONGTEXT NULL,
  `DeletedBy` LONGTEXT NULL,
  `DeletedDate` DATETIME NOT NULL,
  `PartnerId` INT NOT NULL,
  PRIMARY KEY (`APIUserDeletionId`)
) ENGINE=InnoDB DEFAULT CHARSET=utf8mb4;

CREATE TABLE IF NOT EXISTS `ASAPActivities` (
  `ASAPActivityId` INT NOT NULL AUTO_INCREMENT,
  `PartnerId` INT NOT NULL,
  `ASAPRepositoryScriptId` INT NOT NULL,
  `ASAPServerExecutionOptionId` INT NOT NULL,
  `ASAPEventSchedulingOptionId` INT NOT NULL,
  `Enabled` TINYINT(1) NOT NULL,
  `CreatedDateTime` DATETIME NOT NULL,
  `UpdatedDateTime` DATETIME NULL,
  `CreatedBy` LONGTEXT NULL,
  `UpdatedBy` LONGTEXT NULL,
  `ScheduleType` LONGTEXT NULL,
  `ScheduleDate` DATETIME NULL,
  `ScheduleTime` TIME NULL,
  `ScheduleRecurringType` LONGTEXT NULL,
  `ScheduleRecurringOccursAt` TIME NULL,
  `DataCenter` LONGTEXT NULL,
  `ApplicationId` INT NULL,
  `ScheduleRecurringOccursOn` INT NULL,
  `Description` LONGTEXT NULL,
  `Name` LONGTEXT NULL,
  `IconOrFolderPath` LONGTEXT NULL,
  `Arguments` LONGTEXT NULL,
  PRIMARY KEY (`ASAPActivityId`),
  KEY `IX_ASAPActivities_ASAPEventSchedulingOptionId` (`ASAPEventSchedulingOptionId`),
  KEY `IX_ASAPActivities_ASAPRepositoryScriptId` (`ASAPRepositoryScriptId`),
  KEY `IX_ASAPActivities_ASAPServerExecutionOptionId` (`ASAPServerExecutionOptionId`)
) ENGINE=InnoDB DEFAULT CHARSET=utf8mb4;

CREATE TABLE IF NOT EXISTS `ASAPActivityApplicationServices` (
  `ASAPActivityApplicationServiceId` INT NOT NULL AUTO_INCREMENT,
  `ASAPActivityId` INT NOT NULL,
  `ApplicationServiceId` INT NOT NULL,
  PRIMARY KEY (`ASAPActivityApplicationServiceId`),
  KEY `IX_ASAPActivityApplicationServices_ASAPActivityId` (`ASAPActivityId`)
) ENGINE=InnoDB DEFAULT CHARSET=utf8mb4;

CREATE TABLE IF NOT EXISTS `ASAPActivityClients` (
  `ASAPActivityClientId` INT NOT NULL AUTO_INCREMENT,
  `ASAPActivityId` INT NOT NULL,
  `ClientId` INT NOT NULL,
  PRIMARY KEY (`ASAPActivityClientId`),
  KEY `IX_ASAPActivityClients_ASAPActivityId` (`ASAPActivityId`)
) ENGINE=InnoDB DEFAULT CHARSET=utf8mb4;

CREATE TABLE IF NOT EXISTS `ASAPEventSchedulingOptions` (
  `ASAPEventSchedulingOptionId` INT NOT NULL AUTO_INCREMENT,
  `Name` LONGTEXT NULL,
  PRIMARY KEY (`ASAPEventSchedulingOptionId`)
) ENGINE=InnoDB DEFAULT CHARSET=utf8mb4;

CREATE TABLE IF NOT EXISTS `ASAPRepositoryScripts` (
  `ASAPRepositoryScriptId` INT NOT NULL AUTO_INCREMENT,
  `PartnerId` INT NOT NULL,
  `Name` LONGTEXT NULL,
  `Script` LONGBLOB NULL,
  `Arguments` LONGTEXT NULL,
  `ExecuteWith` LONGTEXT NULL,
  `CreatedDateTime` DATETIME NULL,
  `UpdatedDateTime` DATETIME NULL,
  `CreatedBy` LONGTEXT NULL,
  `UpdatedBy` LONGTEXT NULL,
  `ScriptFileName` LONGTEXT NULL,
  `DocumentationURL` LONGTEXT NULL,
  PRIMARY KEY (`ASAPRepositoryScriptId`)
) ENGINE=InnoDB DEFAULT CHARSET=utf8mb4;

CREATE TABLE IF NOT EXISTS `ASAPServerExecutionOptions` (
  `ASAPServerExecutionOptionId` INT NOT NULL AUTO_INCREMENT,
  `Name` LONGTEXT NULL,
  PRIMARY KEY (`ASAPServerExecutionOptionId`)
) ENGINE=InnoDB DEFAULT CHARSET=utf8mb4;

CREATE TABLE IF NOT EXISTS `ASAPActivityTargetedServers` (
  `ASAPActivityTargetedServerId` INT NOT NULL AUTO_INCREMENT,
  `ASAPActivityId` INT NOT NULL,
  `Server` LONGTEXT NULL,
  PRIMARY KEY (`ASAPActivityTargetedServerId`),
  KEY `IX_ASAPActivityTargetedServers_ASAPActivityId` (`ASAPActivityId`)
) ENGINE=InnoDB DEFAULT CHARSET=utf8mb4;

CREATE TABLE IF NOT EXISTS `ProvisioningCollectionApplications` (
  `ProvisioningCollectionApplicationId` INT NOT NULL AUTO_INCREMENT,
  `ProvisioningCollectionId` INT NOT NULL,
  `ApplicationId` INT NOT NULL,
  `ApplicationVersion` LONGTEXT NULL,
  `AssociatedApplicationID` INT NULL,
  `IconOrFolderPath` LONGTEXT NULL,
  `Installed` TINYINT(1) NOT NULL,
  `AddedDateTime` DATETIME NULL,
  PRIMARY KEY (`ProvisioningCollectionApplicationId`),
  KEY `IX_ProvisioningCollectionApplications_ProvisioningCollectionId` (`ProvisioningCollectionId`)
) ENGINE=InnoDB DEFAULT CHARSET=utf8mb4;

CREATE TABLE IF NOT EXISTS `ProvisioningCollections` (
  `ProvisioningCollectionId` INT NOT NULL AUTO_INCREMENT,
  `Name` LONGTEXT NULL,
  `Description` LONGTEXT NULL,
  `DataCenter` LONGTEXT NULL,
  `DefaultDataShareDrive` LONGTEXT NULL,
  `MinimumCacheLevel` INT NOT NULL,
  `Status` LONGTEXT NULL,
  `OperatingSystem` LONGTEXT NULL,
  `Version` INT NOT NULL,
  `ProvisioningCollectionPhase3Action` LONGTEXT NULL,
  `CreatedDateTime` DATETIME NULL,
  `UpdatedDateTime` DATETIME NULL,
  `ValidationError` LONGTEXT NULL,
  `PartnerId` INT NULL,
  `ProvisioningCollectionTypeId` INT NULL,
  PRIMARY KEY (`ProvisioningCollectionId`)
) ENGINE=InnoDB DEFAULT CHARSET=utf8mb4;

CREATE TABLE IF NOT EXISTS `ProvisioningCollectionServers` (
  `ProvisioningCollectionServerId` INT NOT NULL AUTO_INCREMENT,
  `ProvisioningCollectionId` INT NOT NULL,
  `HyperVisorTemplateName` LONGTEXT NULL,
  `StorageType` LONGTEXT NULL,
  `ServerRoleId` INT NOT NULL,
  `DataDriveSizeGB` INT NULL,
  `DataDriveStorageType` LONGTEXT NULL,
  `DataCenterSiteId` INT NULL,
  `ServerName` LONGTEXT NULL,
  `Qty` INT NOT NULL,
  `HyperVisorMachineSize` LONGTEXT NULL,
  PRIMARY KEY (`ProvisioningCollectionServerId`),
  KEY `IX_ProvisioningCollectionServers_ProvisioningCollectionId` (`ProvisioningCollectionId`)
) ENGINE=InnoDB DEFAULT CHARSET=utf8mb4;

CREATE TABLE IF NOT EXISTS `CustomAuthenticationLogs` (
  `CustomAuthenticationLogId` INT NOT NULL AUTO_INCREMENT,
  `IPAddress` LONGTEXT NULL,
  `UserAgentString` LONGTEXT NULL,
  `Action` INT NOT NULL,
  `LogDate` DATETIME NOT NULL,
  `Username` LONGTEXT NULL,
  `TwoFactorRequestId` LONGTEXT NULL,
  `PartnerId` INT NULL,
  PRIMARY KEY (`CustomAuthenticationLogId`)
) ENGINE=InnoDB DEFAULT CHARSET=utf8mb4;

CREATE TABLE IF NOT EXISTS `APIUsersLogs` (
  `APIUsersLogId` INT NOT NULL AUTO_INCREMENT,
  `IPAddress` LONGTEXT NULL,
  `Action` INT NOT NULL,
  `LogDate` DATETIME NOT NULL,
  `Username` LONGTEXT NULL,
  PRIMARY KEY (`APIUsersLogId`)
) ENGINE=InnoDB DEFAULT CHARSET=utf8mb4;

CREATE TABLE IF NOT EXISTS `MetaDataDictionaries` (
  `MetaDataDictionaryId` INT NOT NULL AUTO_INCREMENT,
  `AttributeValue` LONGTEXT NULL,
  `Context` LONGTEXT NULL,
  `Key` LONGTEXT NULL,
  `PartnerId` INT NULL,
  `AttributeName` LONGTEXT NULL,
  `DistributorId` INT NULL,
  PRIMARY KEY (`MetaDataDictionaryId`)
) ENGINE=InnoDB DEFAULT CHARSET=utf8mb4;

CREATE TABLE IF NOT EXISTS `PendingClientUpdates` (
  `PendingClientUpdateId` INT NOT NULL AUTO_INCREMENT,
  `ClientId` INT NOT NULL,
  `PasswordComplexity` TINYINT(1) NULL,
  `UserProfileDisk` TINYINT(1) NULL,
  `UserDataStorage` TINYINT(1) NULL,
  `CompanyName` TINYINT(1) NULL,
  `LoginIdentifier` TINYINT(1) NULL,
  `AppLocker` TINYINT(1) NULL,
  `PrintingAccess` TINYINT(1) NULL,
  `TaskManager` TINYINT(1) NULL,
  `RemoteAppAccess` TINYINT(1) NULL,
  `FileAuditLogging` TINYINT(1) NULL,
  `MigrationMode` TINYINT(1) NULL,
  PRIMARY KEY (`PendingClientUpdateId`)
) ENGINE=InnoDB DEFAULT CHARSET=utf8mb4;

CREATE TABLE IF NOT EXISTS `ApplicationServiceApplicationGroups` (
  `ApplicationServiceApplicationGroupId` INT NOT NULL AUTO_INCREMENT,
  `ApplicationServiceApplicationId` INT NOT NULL,
  `CompanyCode` LONGTEXT NULL,
  `GroupName` LONGTEXT NULL,
  `ApplicationServiceId` INT NOT NULL,
  PRIMARY KEY (`ApplicationServiceApplicationGroupId`),
  KEY `IX_ApplicationServiceApplicationGroups_ApplicationServiceApplica` (`ApplicationServiceApplicationId`)
) ENGINE=InnoDB DEFAULT CHARSET=utf8mb4;

CREATE TABLE IF NOT EXISTS `ApplicationServiceApplicationUsers` (
  `ApplicationServiceApplicationUserId` INT NOT NULL AUTO_INCREMENT,
  `ApplicationServiceApplicationId` INT NOT NULL,
  `CompanyCode` LONGTEXT NULL,
  `UserId` INT NOT NULL,
  `ApplicationServiceId` INT NOT NULL,
  PRIMARY KEY (`ApplicationServiceApplicationUserId`),
  KEY `IX_ApplicationServiceApplicationUsers_ApplicationServiceApplicat` (`ApplicationServiceApplicationId`)
) ENGINE=InnoDB DEFAULT CHARSET=utf8mb4;

CREATE TABLE IF NOT EXISTS `ServiceBrokerAuthorizationKeys` (
  `ServiceBrokerAuthorizationKeyId` INT NOT NULL AUTO_INCREMENT,
  `AuthorizationKey` LONGTEXT NULL,
  `PartnerId` INT NOT NULL,
  PRIMARY KEY (`ServiceBrokerAuthorizationKeyId`)
) ENGINE=InnoDB DEFAULT CHARSET=utf8mb4;

CREATE TABLE IF NOT EXISTS `ApplicationServiceDataRequests` (
  `ApplicationServiceDataRequestId` INT NOT NULL AUTO_INCREMENT,
  `ApplicationServiceId` INT NOT NULL,
  `PartnerId` INT NOT NULL,
  `RequestedDateTime` DATETIME NOT NULL,
  `RequesterCompanyCode` LONGTEXT NULL,
  `RequestedCompanyCode` LONGTEXT NULL,
  `RequesterUsername` LONGTEXT NULL,
  `ConsentedByUsername` LONGTEXT NULL,
  `ConsentedDateTime` DATETIME NULL,
  `Consented` TINYINT(1) NOT NULL,
  PRIMARY KEY (`ApplicationServiceDataRequestId`)
) ENGINE=InnoDB DEFAULT CHARSET=utf8mb4;

CREATE TABLE IF NOT EXISTS `ApplicationServiceApplications` (
  `ApplicationServiceApplicationId` INT NOT NULL AUTO_INCREMENT,
  `ApplicationServiceId` INT NOT NULL,
  `ApplicationID` INT NOT NULL,
  `ApplicationVersion` LONGTEXT NULL,
  `Subscribed` TINYINT(1) NOT NULL,
  `InstallationStatus` LONGTEXT NULL,
  `UpgradedDateTime` DATETIME NULL,
  `UpgradedBy` LONGTEXT NULL,
  `UpgradeToVersion` LONGTEXT NULL,
  `AddedDateTime` DATETIME NOT NULL,
  `AddedBy` LONGTEXT NULL,
  `UnInstalled` TINYINT(1) NOT NULL,
  `AssociatedApplicationServiceApplicationId` INT NULL,
  `InstalledBy` LONGTEXT NULL,
  `InstalledDateTime` DATETIME NULL,
  `UninstalledBy` LONGTEXT NULL,
  `UninstalledDateTime` DATETIME NULL,
  `IconOrFolderPath` LONGTEXT NULL,
  `PreviousIconOrFolderPath` LONGTEXT NULL,
  `UpgradeCompletedBy` LONGTEXT NULL,
  `ApplicationRemovedBy` LONGTEXT NULL,
  `ApplicationRemovedDateTime` DATETIME NULL,
  `RemoteAppConfigurationUpdated` TINYINT(1) NULL,
  `EnableDisableRemoteApp` TINYINT(1) NULL,
  `UpdateSecurity` TINYINT(1) NULL,
  `EnableMonitoring` TINYINT(1) NULL,
  PRIMARY KEY (`ApplicationServiceApplicationId`),
  KEY `IX_ApplicationServiceApplications_ApplicationServiceId` (`ApplicationServiceId`)
) ENGINE=InnoDB DEFAULT CHARSET=utf8mb4;

CREATE TABLE IF NOT EXISTS `CWClientTelemetryTraceRoutes` (
  `CWClientTelemetryTraceRouteId` INT NOT NULL AUTO_INCREMENT,
  `CWClientTelemetryId` INT NOT NULL,
  `TTL` INT NOT NULL,
  `Address` LONGTEXT NULL,
  `RoundTripTime` INT NOT NULL,
  PRIMARY KEY (`CWClientTelemetryTraceRouteId`),
  KEY `IX_CWClientTelemetryTraceRoutes_CWClientTelemetryId` (`CWClientTelemetryId`)
) ENGINE=InnoDB DEFAULT CHARSET=utf8mb4;

CREATE TABLE IF NOT EXISTS `Distributors` (
  `DistributorId` INT NOT NULL AUTO_INCREMENT,
  `Name` LONGTEXT NULL,
  `Address1` LONGTEXT NULL,
  `Address2` LONGTEXT NULL,
  `City` LONGTEXT NULL,
  `State` LONGTEXT NULL,
  `Zip` LONGTEXT NULL,
  `Phone` LONGTEXT NULL,
  `Website` LONGTEXT NULL,
  `SubPartnersEnabled` TINYINT(1) NULL,
  `Country` LONGTEXT NULL,
  `RequireOrderCode` TINYINT(1) NULL,
  PRIMARY KEY (`DistributorId`)
) ENGINE=InnoDB DEFAULT CHARSET=utf8mb4;

CREATE TABLE IF NOT EXISTS `PendingCWAzureEnterpriseClients` (
  `PartnerId` INT NOT NULL,
  `CompanyName` LONGTEXT NULL,
  `Address1` LONGTEXT NULL,
  `Address2` LONGTEXT NULL,
  `City` LONGTEXT NULL,
  `State` LONGTEXT NULL,
  `Zip` LONGTEXT NULL,
  `Country` LONGTEXT NULL,
  `Phone` LONGTEXT NULL,
  `Website` LONGTEXT NULL,
  `AzureTenantId` LONGTEXT NULL,
  `BillingAccountNumber` LONGTEXT NULL,
  `BillingContactEmail` LONGTEXT NULL,
  `BillingContactFirstName` LONGTEXT NULL,
  `BillingContactLastName` LONGTEXT NULL,
  `BillingContactPhone` LONGTEXT NULL,
  `BillingPaymentType` LONGTEXT NULL,
  `ContactEmailAddress` LONGTEXT NULL,
  `ContactFirstName` LONGTEXT NULL,
  `ContactLastName` LONGTEXT NULL,
  `SalesRepresentative` LONGTEXT NULL,
  `TechnicalContactFirstName` LONGTEXT NULL,
  `TechnicalContactLastName` LONGTEXT NULL,
  `TechnicalContactPhone` LONGTEXT NULL,
  `TechnicalContactEmail` LONGTEXT NULL,
  `ContactPhone` LONGTEXT NULL,
  `PendingCWAzureEnterpriseClientId` INT NOT NULL AUTO_INCREMENT,
  `CompanyCode` LONGTEXT NULL,
  `MaxUserQuota` INT NULL,
  PRIMARY KEY (`PendingCWAzureEnterpriseClientId`)
) ENGINE=InnoDB DEFAULT CHARSET=utf8mb4;

CREATE TABLE IF NOT EXISTS `CWAzureRMPartnerTenants` (
  `CWAzureRMPartnerTenantId` INT NOT NULL AUTO_INCREMENT,
  `PartnerId` INT NOT NULL,
  `TenantId` LONGTEXT NULL,
  `SubscriptionId` LONGTEXT NULL,
  `DataCenterCode` LONGTEXT NULL,
  PRIMARY KEY (`CWAzureRMPartnerTenantId`)
) ENGINE=InnoDB DEFAULT CHARSET=utf8mb4;

CREATE TABLE IF NOT EXISTS `ClientMetaDatas` (
  `ClientMetaDataId` INT NOT NULL AUTO_INCREMENT,
  `ClientId` INT NOT NULL,
  `AzureTenantId` LONGTEXT NULL,
  `BillingAccountNumber` LONGTEXT NULL,
  `BillingContactEmail` LONGTEXT NULL,
  `BillingContactFirstName` LONGTEXT NULL,
  `BillingContactLastName` LONGTEXT NULL,
  `BillingContactPhone` LONGTEXT NULL,
  `BillingPaymentType` LONGTEXT NULL,
  `ContactEmailAddress` LONGTEXT NULL,
  `ContactFirstName` LONGTEXT NULL,
  `ContactLastName` LONGTEXT NULL,
  `ContactPhone` LONGTEXT NULL,
  `SalesRepresentative` LONGTEXT NULL,
  `TechnicalContactFirstName` LONGTEXT NULL,
  `TechnicalContactLastName` LONGTEXT NULL,
  `TechnicalContactPhone` LONGTEXT NULL,
  `TechnicalContactEmail` LONGTEXT NULL,
  PRIMARY KEY (`ClientMetaDataId`)
) ENGINE=InnoDB DEFAULT CHARSET=utf8mb4;

CREATE TABLE IF NOT EXISTS `DataCenterWorkloadSchedules` (
  `DataCenterWorksloadScheduleId` INT NOT NULL AUTO_INCREMENT,
  `DataCenterId` INT NOT NULL,
  `Enabled` TINYINT(1) NOT NULL,
  `AlwaysOn` TINYINT(1) NOT NULL,
  `AlwaysOff` TINYINT(1) NOT NULL,
  `SundayStartTime` TIME NULL,
  `SundayStopTime` TIME NULL,
  `MondayStartTime` TIME NULL,
  `MondayStopTime` TIME NULL,
  `TuesdayStartTime` TIME NULL,
  `TuesdayStopTime` TIME NULL,
  `WednesdayStartTime` TIME NULL,
  `WednesdayStopTime` TIME NULL,
  `ThursdayStartTime` TIME NULL,
  `ThursdayStopTime` TIME NULL,
  `FridayStartTime` TIME NULL,
  `FridayStopTime` TIME NULL,
  `SaturdayStartTime` TIME NULL,
  `SaturdayStopTime` TIME NULL,
  PRIMARY KEY (`DataCenterWorksloadScheduleId`),
  KEY `IX_DataCenterWorkloadSchedules_DataCenterId` (`DataCenterId`)
) ENGINE=InnoDB DEFAULT CHARSET=utf8mb4;

CREATE TABLE IF NOT EXISTS `SelfPasswordResetCodes` (
  `SelfPasswordResetCodeId` INT NOT NULL AUTO_INCREMENT,
  `UserId` VARCHAR(128) NULL,
  `Code` LONGTEXT NULL,
  `CodeIssued` DATETIME NOT NULL,
  PRIMARY KEY (`SelfPasswordResetCodeId`),
  KEY `IX_SelfPasswordResetCodes_UserId` (`UserId`)
) ENGINE=InnoDB DEFAULT CHARSET=utf8mb4;

CREATE TABLE IF NOT EXISTS `ApplicationVersions` (
  `ApplicationVersionId` INT NOT NULL AUTO_INCREMENT,
  `Version` LONGTEXT NULL,
  `CWManagerAPI` LONGTEXT NULL,
  `CWAutomationService` LONGTEXT NULL,
  `VdcTools` LONGTEXT NULL,
  `Environment` LONGTEXT NULL,
  `RalmeVanURL` LONGTEXT NULL,
  `VdcToolsAPIURL` LONGTEXT NULL,
  `VdcToolsReleaseDateUTC` DATETIME NULL,
  `VdcToolsOldVersion` LONGTEXT NULL,
  PRIMARY KEY (`ApplicationVersionId`)
) ENGINE=InnoDB DEFAULT CHARSET=utf8mb4;

CREATE TABLE IF NOT EXISTS `PAMRequestEvents` (
  `PAMRequestEventId` INT NOT NULL AUTO_INCREMENT,
  `PAMRequestId` INT NOT NULL,
  `EventTypeId` INT NOT NULL,
  `EventDateTime` DATETIME NOT NULL,
  `EventNotes` LONGTEXT NULL,
  `EventBy` LONGTEXT NULL,
  `EventByIP` LONGTEXT NULL,
  `Username` LONGTEXT NULL,
  PRIMARY KEY (`PAMRequestEventId`),
  KEY `IX_PAMRequestEvents_PAMRequestId` (`PAMRequestId`)
) ENGINE=InnoDB DEFAULT CHARSET=utf8mb4;

CREATE TABLE IF NOT EXISTS `PAMRequests` (
  `PAMRequestId` INT NOT NULL AUTO_INCREMENT,
  `RequestTypeId` INT NOT NULL,
  `RequestedBy` LONGTEXT NULL,
  `RequestorEmail` LONGTEXT NULL,
  `RequestorPhone` LONGTEXT NULL,
  `RequestorIP` LONGTEXT NULL,
  `RequestorNotes` LONGTEXT NULL,
  `DataCenterId` INT NULL,
  `PartnerId` INT NULL,
  `RequestDateTime` DATETIME NOT NULL,
  `ClientId` INT NULL,
  `DurationDays` INT NOT NULL,
  PRIMARY KEY (`PAMRequestId`)
) ENGINE=InnoDB DEFAULT CHARSET=utf8mb4;

CREATE TABLE IF NOT EXISTS `PAMActivationRequests` (
  `PAMActivationRequestId` INT NOT NULL AUTO_INCREMENT,
  `PAMRequestId` INT NOT NULL,
  `RequestHash` LONGTEXT NULL,
  `CodeHash` LONGTEXT NULL,
  `CodeExpiration` DATETIME NOT NULL,
  PRIMARY KEY (`PAMActivationRequestId`),
  KEY `IX_PAMActivationRequests_PAMRequestId` (`PAMRequestId`)
) ENGINE=InnoDB DEFAULT CHARSET=utf8mb4;

CREATE TABLE IF NOT EXISTS `MarketplaceSubscriptionEvents` (
  `MarketplaceSubscriptionEvent` INT NOT NULL AUTO_INCREMENT,
  `MarketplaceSubscriptionId` INT NOT NULL,
  `Action` LONGTEXT NULL,
  `TimeStamp` DATETIME NOT NULL,
  `PlanId` LONGTEXT NULL,
  `Quantity` INT NOT NULL,
  `Source` LONGTEXT NULL,
  `Status` LONGTEXT NULL,
  PRIMARY KEY (`MarketplaceSubscriptionEvent`),
  KEY `IX_MarketplaceSubscriptionEvents_MarketplaceSubscriptionId` (`MarketplaceSubscriptionId`)
) ENGINE=InnoDB DEFAULT CHARSET=utf8mb4;

CREATE TABLE IF NOT EXISTS `MarketplaceSubscriptions` (
  `MarketplaceSubscriptionId` INT NOT NULL AUTO_INCREMENT,
  `MarketplaceType` LONGTEXT NULL,
  `SubscriptionId` LONGTEXT NULL,
  `DataCenterId` INT NOT NULL,
  `PartnerId` INT NOT NULL,
  `TenantId` LONGTEXT NULL,
  `CurrentPlan` LONGTEXT NULL,
  `CurrentQuantity` LONGTEXT NULL,
  `Unsubscribed` TINYINT(1) NOT NULL,
  `Suspended` TINYINT(1) NOT NULL,
  `DataCenterProvisioningId` INT NOT NULL,
  `streamone_reseller_id` LONGTEXT NULL,
  `streamone_customer_id` LONGTEXT NULL,
  `streamone_item_id` LONGTEXT NULL,
  `streamone_sku` LONGTEXT NULL,
  PRIMARY KEY (`MarketplaceSubscriptionId`)
) ENGINE=InnoDB DEFAULT CHARSET=utf8mb4;

CREATE TABLE IF NOT EXISTS `ZuoraSubscriptions` (
  `ZuoraSubscriptionId` INT NOT NULL AUTO_INCREMENT,
  `PartnerId` INT NOT NULL,
  `SubscriptionId` LONGTEXT NULL,
  PRIMARY KEY (`ZuoraSubscriptionId`)
) ENGINE=InnoDB DEFAULT CHARSET=utf8mb4;

CREATE TABLE IF NOT EXISTS `dradario_Reseller` (
  `ID` INT NOT NULL AUTO_INCREMENT,
  `CompanyName` LONGTEXT NULL,
  `ResellerCode` VARCHAR(128) NULL,
  `Address1` LONGTEXT NULL,
  `Address2` LONGTEXT NULL,
  `City` LONGTEXT NULL,
  `State` LONGTEXT NULL,
  `Zip` LONGTEXT NULL,
  `Country` LONGTEXT NULL,
  `Phone` LONGTEXT NULL,
  `Website` LONGTEXT NULL,
  `Deleted` INT NULL,
  `CreatedBy` LONGTEXT NULL,
  `CreatedDate` INT NULL,
  `DeletedBy` LONGTEXT NULL,
  `DeletedDate` INT NULL,
  `ModifiedBy` LONGTEXT NULL,
  `ModifiedDate` INT NULL,
  `CustomH5portal` LONGTEXT NULL,
  `fdocLogo` LONGBLOB NULL,
  `CustomCloudWorkspaceInstaller` LONGTEXT NULL,
  `CreatedDateTime` DATETIME NULL,
  `DeletedDateTime` DATETIME NULL,
  `ModifiedDateTime` DATETIME NULL,
  `CWDSSPassword` LONGTEXT NULL,
  `PlatformOnly` INT NULL,
  `MasterPartner` INT NULL,
  `NewCWMinimumUsers` INT NULL,
  `PartnerPrefix` LONGTEXT NULL,
  `SoftwareOnly` INT NOT NULL,
  `DemoPartner` INT NOT NULL,
  `SubPartnerRegCode` LONGTEXT NULL,
  `jbillingID` LONGTEXT NULL,
  `ContactFirstName` LONGTEXT NULL,
  `ContactLastName` LONGTEXT NULL,
  `ContactEmailAddress` LONGTEXT NULL,
  `ThinPrintFee` TINYINT(1) NULL,
  `AVFee` TINYINT(1) NULL,
  `HTML5Fee` TINYINT(1) NULL,
  `ShowDefaultAppList` INT NULL,
  `Logo` LONGBLOB NULL,
  `LogoMimeType` LONGTEXT NULL,
  `CWClientLogo` LONGBLOB NULL,
  `CWClientLogoMimeType` LONGTEXT NULL,
  `BillingEmailAddresses` LONGTEXT NULL,
  `BillingEmailAddressesCC` LONGTEXT NULL,
  `BillingTerms` LONGTEXT NULL,
  `BillingContactFirstName` LONGTEXT NULL,
  `BillingContactLastName` LONGTEXT NULL,
  `BillingPaymentType` LONGTEXT NULL,
  `BillingCommittedUsers` INT NULL,
  `BillingCommittedUsersDate` DATETIME NULL,
  `BillingPaymentToken` LONGTEXT NULL,
  `CloudStart` TINYINT(1) NULL,
  `BillingOnHold` TINYINT(1) NULL,
  `DistributorId` INT NULL,
  `ClientCreateDisabled` TINYINT(1) NULL,
  `BillingContactPhone` LONGTEXT NULL,
  `BillingContactEmail` LONGTEXT NULL,
  `TechnicalContactFirstName` LONGTEXT NULL,
  `TechnicalContactLastName` LONGTEXT NULL,
  `TechnicalContactPhone` LONGTEXT NULL,
  `TechnicalContactEmail` LONGTEXT NULL,
  `SalesRepresentative` LONGTEXT NULL,
  `BillingAccountNumber` LONGTEXT NULL,
  `AzureTenantId` LONGTEXT NULL,
  `CSPAzureAppId` LONGTEXT NULL,
  `CSPAzureAppSecret` LONGTEXT NULL,
  `TOSLink` LONGTEXT NULL,
  `TOSAcceptedBy` LONGTEXT NULL,
  `TOSAcceptedDateTime` DATETIME NULL,
  `TOSAcceptedByIPAddress` LONGTEXT NULL,
  `AuthorizeNetCustomerProfileId` INT NULL,
  `AuthorizeNetCustomerPaymentProfileId` INT NULL,
  `ZuoraId` LONGTEXT NULL,
  `CustomEmailFromAddress` LONGTEXT NULL,
  PRIMARY KEY (`ID`),
  KEY `IX_dradario_Reseller_ResellerCode` (`ResellerCode`)
) ENGINE=InnoDB DEFAULT CHARSET=utf8mb4;

CREATE TABLE IF NOT EXISTS `DatacentersAPIKEYs` (
  `DataCenterID` INT NULL,
  `DataCenterCode` VARCHAR(128) NOT NULL,
  `ExistingDCAPIKey` LONGTEXT NULL,
  `NewDCAPIKey` LONGTEXT NULL,
  PRIMARY KEY (`DataCenterCode`)
) ENGINE=InnoDB DEFAULT CHARSET=utf8mb4;

CREATE TABLE IF NOT EXISTS `Companies` (
  `CompanyId` INT NOT NULL AUTO_INCREMENT,
  `CompanyCode` LONGTEXT NULL,
  PRIMARY KEY (`CompanyId`)
) ENGINE=InnoDB DEFAULT CHARSET=utf8mb4;

CREATE TABLE IF NOT EXISTS `DataCenterLocations` (
  `DataCenterLocationsId` INT NOT NULL AUTO_INCREMENT,
  `HypervisorType` LONGTEXT NULL,
  `Location` LONGTEXT NULL,
  `ShowInPricingCalculator` TINYINT(1) NULL,
  `SupportsAzureNetAppFiles` TINYINT(1) NULL,
  `SupportsAzureAD` TINYINT(1) NULL,
  `SupportsNVv4Size` TINYINT(1) NULL,
  `SupportsNVSize` TINYINT(1) NULL,
  `LocationFromPricing` LONGTEXT NULL,
  `LocationDisplay` LONGTEXT NULL,
  `SupportsAzureReservedInstances` TINYINT(1) NULL,
  PRIMARY KEY (`DataCenterLocationsId`)
) ENGINE=InnoDB DEFAULT CHARSET=utf8mb4;

CREATE TABLE IF NOT EXISTS `HistoricalData_Company` (
  `HistoricalDataCompanyId` BIGINT NOT NULL AUTO_INCREMENT,
  `DataCollectedDateUtc` DATETIME NOT NULL,
  `DataCenterId` INT NOT NULL,
  `CompanyId` INT NOT NULL,
  `UniqueActiveUsersInLast24Hours` INT NULL,
  `NumMFAEnabledUsers` INT NULL,
  `UniqueActiveUsersThisMonth` INT NULL,
  PRIMARY KEY (`HistoricalDataCompanyId`)
) ENGINE=InnoDB DEFAULT CHARSET=utf8mb4;

CREATE TABLE IF NOT EXISTS `HistoricalData_ResourcePool` (
  `HistoricalDataResourcePoolId` BIGINT NOT NULL AUTO_INCREMENT,
  `DataCollectedDateUtc` DATETIME NOT NULL,
  `DataCenterId` INT NOT NULL,
  `CompanyId` INT NOT NULL,
  `ResourcePoolName` LONGTEXT NULL,
  `UniqueActiveUsersInLast24Hours` INT NULL,
  `UniqueActiveUsersThisMonth` INT NULL,
  PRIMARY KEY (`HistoricalDataResourcePoolId`)
) ENGINE=InnoDB DEFAULT CHARSET=utf8mb4;

CREATE TABLE IF NOT EXISTS `HistoricalData_Server` (
  `HistoricalDataServerId` BIGINT NOT NULL AUTO_INCREMENT,
  `DataCollectedDateUtc` DATETIME NOT NULL,
  `DataCenterId` INT NOT NULL,
  `CompanyId` INT NULL,
  `ResourcePoolName` LONGTEXT NULL,
  `ServerName` LONGTEXT NULL,
  `RamMB` INT NULL,
  `Cpus` INT NULL,
  `MachineSize` LONGTEXT NULL,
  `UniqueActiveUsersInLast24Hours` INT NULL,
  `ServerTypeId` INT NULL,
  `UniqueActiveUsersThisMonth` INT NULL,
  PRIMARY KEY (`HistoricalDataServerId`)
) ENGINE=InnoDB DEFAULT CHARSET=utf8mb4;

CREATE TABLE IF NOT EXISTS `PricingData_Price` (
  `PricingID` INT NOT NULL AUTO_INCREMENT,
  `Location` LONGTEXT NULL,
  `Category` LONGTEXT NULL,
  `Name` LONGTEXT NULL,
  `Rate` DOUBLE NULL,
  `Unit` LONGTEXT NULL,
  `DiskType` LONGTEXT NULL,
  `DiskSizeGB` INT NULL,
  `CPUs` INT NULL,
  `RamGB` INT NULL,
  `MaxObjects` INT NULL,
  `SupportsEphemeralOsdisk` TINYINT(1) NULL,
  `SupportsPremiumStorage` TINYINT(1) NULL,
  `CacheDiskSizeGB` INT NULL,
  `HypervisorType` LONGTEXT NULL,
  `MaxHourUsage` INT NULL,
  `ReservedInstance1Year` DOUBLE NULL,
  `ReservedInstance3Years` DOUBLE NULL,
  `ReservedInstance5Years` DOUBLE NULL,
  `IncludeOsPricing` TINYINT(1) NULL,
  PRIMARY KEY (`PricingID`)
) ENGINE=InnoDB DEFAULT CHARSET=utf8mb4;

CREATE TABLE IF NOT EXISTS `dradario_Departments` (
  `ID` INT NOT NULL AUTO_INCREMENT,
  `ResellerID` INT NULL,
  `Name` LONGTEXT NULL,
  PRIMARY KEY (`ID`)
) ENGINE=InnoDB DEFAULT CHARSET=utf8mb4;

CREATE TABLE IF NOT EXISTS `dradario_ResellerOffers` (
  `ID` INT NOT NULL AUTO_INCREMENT,
  `ResellerID` INT NULL,
  `CWMWebServer` LONGTEXT NULL,
  `GatewayServer` LONGTEXT NULL,
  PRIMARY KEY (`ID`)
) ENGINE=InnoDB DEFAULT CHARSET=utf8mb4;

CREATE TABLE IF NOT EXISTS `dradario_ResellerStateTaxes` (
  `ID` INT NOT NULL AUTO_INCREMENT,
  `ResellerID` INT NULL,
  `Description` LONGTEXT NULL,
  PRIMARY KEY (`ID`)
) ENGINE=InnoDB DEFAULT CHARSET=utf8mb4;

CREATE TABLE IF NOT EXISTS `dradario_ResellerCityTaxes` (
  `ID` INT NOT NULL AUTO_INCREMENT,
  `ResellerStateProvinceTaxID` INT NULL,
  `City` LONGTEXT NULL,
  PRIMARY KEY (`ID`)
) ENGINE=InnoDB DEFAULT CHARSET=utf8mb4;

ALTER TABLE `dradario_ResellerClients`
  ADD COLUMN IF NOT EXISTS `ResellerStateTaxID` INT NULL,
  ADD COLUMN IF NOT EXISTS `TaxImposed` TINYINT(1) NULL,
  ADD COLUMN IF NOT EXISTS `CanHavePackages` TINYINT(1) NULL,
  ADD COLUMN IF NOT EXISTS `EmailSupportRedirect` LONGTEXT NULL,
  ADD COLUMN IF NOT EXISTS `SubscriptionDiscountRate` DECIMAL(18,2) NULL,
  ADD COLUMN IF NOT EXISTS `FeatureLevel` INT NULL,
  ADD COLUMN IF NOT EXISTS `RestrictCompanyToIPAddresses` TINYINT(1) NULL,
  ADD COLUMN IF NOT EXISTS `ApplicationAudit` TINYINT(1) NULL;

ALTER TABLE `dradario_DataCenters`
  ADD COLUMN IF NOT EXISTS `ClassRef` LONGTEXT NULL;

CREATE TABLE IF NOT EXISTS `Environments` (
  `EnvironmentId` INT NOT NULL AUTO_INCREMENT,
  `PartnerId` INT NOT NULL,
  `EnvironmentCode` VARCHAR(50) NOT NULL,
  `Description` VARCHAR(255) NULL,
  `CreatedDate` DATETIME NOT NULL,
  `ModifiedDate` DATETIME NOT NULL,
  PRIMARY KEY (`EnvironmentId`)
) ENGINE=InnoDB DEFAULT CHARSET=utf8mb4;
CREATE TABLE IF NOT EXISTS `Regions` (
  `RegionId` INT NOT NULL AUTO_INCREMENT,
  `PartnerId` INT NOT NULL,
  `CloudProviderRegionCode` VARCHAR(50) NOT NULL,
  `Description` VARCHAR(255) NULL,
  `PAICode` INT NOT NULL,
  `CreatedDate` DATETIME NOT NULL,
  `ModifiedDate` DATETIME NOT NULL,
  PRIMARY KEY (`RegionId`)
) ENGINE=InnoDB DEFAULT CHARSET=utf8mb4;
CREATE TABLE IF NOT EXISTS `PAIs` (
  `PAIId` INT NOT NULL AUTO_INCREMENT,
  `PartnerId` INT NOT NULL,
  `PAICode` VARCHAR(20) NOT NULL,
  `ClientCode` VARCHAR(50) NULL,
  `CloudProviderRegionCode` VARCHAR(50) NULL,
  `EnvironmentCode` VARCHAR(50) NULL,
  `PartnerProductId` INT NOT NULL,
  `ProductId` INT NOT NULL,
  `Description` VARCHAR(255) NULL,
  `CreatedDate` DATETIME NOT NULL,
  PRIMARY KEY (`PAIId`)
) ENGINE=InnoDB DEFAULT CHARSET=utf8mb4;
CREATE TABLE IF NOT EXISTS `PartnerProducts` (
  `PartnerProductId` INT NOT NULL AUTO_INCREMENT,
  `PartnerId` INT NOT NULL,
  `ProductId` INT NOT NULL,
  `PAICode` VARCHAR(20) NULL,
  `EnvironmentCode` VARCHAR(50) NULL,
  `Status` VARCHAR(20) NULL,
  `CreatedDate` DATETIME NOT NULL,
  `ModifiedDate` DATETIME NOT NULL,
  PRIMARY KEY (`PartnerProductId`)
) ENGINE=InnoDB DEFAULT CHARSET=utf8mb4;
