-- RalmeVan seed data so the API can be tried (run after schema.sql; idempotent, fixed ids).
-- Load with: mysql ralmevan < seed.sql
--   master partner  rvm (ID 1, MasterPartner 0), sub-partner rvs (ID 2) of it
--   data centre     dc1 (DataCenterId 1, one default site), configured for both partners
--   client          rvcl of partner rvm, with one user
--   API user        apiuser / RalmeVan-Api-2024!  (role PartnerAPIUser, partner rvm)
--                   APIKey 981407bf55c08d4cf58e601c0b9eb50d
USE `ralmevan`;

INSERT IGNORE INTO `ClientTypes` (`ClientTypeId`, `ClientTypeDescription`) VALUES
  (1, 'Cloud Workspace'), (3, 'App Service Provider'), (4, 'No Services'), (6, 'Infrastructure');

INSERT IGNORE INTO `dradario_Reseller`
  (`ID`, `CompanyName`, `ResellerCode`, `Address1`, `City`, `State`, `Zip`, `Country`, `Phone`, `Website`,
   `Deleted`, `CreatedBy`, `CreatedDateTime`, `PlatformOnly`, `MasterPartner`, `SoftwareOnly`, `DemoPartner`,
   `ContactFirstName`, `ContactLastName`, `ContactEmailAddress`, `ShowDefaultAppList`)
VALUES
  (1, 'RalmeVan Master Partner', 'rvm', '1 Main Street', 'Springfield', 'IL', '62701', 'US', '555-0100', 'https://example.com',
   0, 'seed', UTC_TIMESTAMP(), 0, 0, 0, 0, 'Ada', 'Admin', 'admin@example.com', 1),
  (2, 'RalmeVan Sub Partner', 'rvs', '2 Main Street', 'Springfield', 'IL', '62701', 'US', '555-0101', 'https://example.com',
   0, 'seed', UTC_TIMESTAMP(), 0, 1, 1, 0, 'Sam', 'Sub', 'sub@example.com', 1);

-- HeartBeatTimeUTC with a long HeartBeatIntervalMin keeps the data centre online
-- (Helpers.DataCenter.isDataCenterOnline); the QuadaRix address is the local stand-in.
INSERT IGNORE INTO `dradario_DataCenters`
  (`DataCenterId`, `DataCenterCode`, `QuadaRixWebServiceAddress`, `Location`, `Domain`, `ServerConnectionDomain`,
   `SecureGatewayAddress`, `h5PortalGatewayAddress`, `RemoteAppWebAddress`, `MobileDriveAddress`, `FTPServerAddress`,
   `ResourceAllocationType`, `HyperVisor`, `MultiSite`, `DisableProvisioning`, `Status`, `Environment`,
   `HeartBeatTimeUTC`, `HeartBeatIntervalMin`, `WVDEnabled`, `PAMClientAuthRequired`)
VALUES
  (1, 'dc1', 'https://127.0.0.1:8443/QuadaRix.asmx', 'Local', 'dc1.local', 'dc1.local',
   '127.0.0.1', '127.0.0.1', '127.0.0.1', '127.0.0.1', '127.0.0.1',
   'Fixed', 'AzureRM', 0, 0, 'Online', 'Development',
   UTC_TIMESTAMP(), 100000000, 0, 0);

INSERT IGNORE INTO `DataCenterSites`
  (`DataCenterSiteId`, `DataCenterId`, `Name`, `HypervisorType`, `SecureGatewayAddress`, `h5PortalGatewayAddress`,
   `RemoteAppWebAddress`, `Location`, `IsDefault`, `Enabled`, `IsDeleted`, `Status`, `LastWriteDateTimeUtc`)
VALUES
  (1, 1, 'Site1', 'AzureRM', '127.0.0.1', '127.0.0.1', '127.0.0.1', 'Local', 1, 1, 0, 'Online', UTC_TIMESTAMP());

INSERT IGNORE INTO `cwbradeza_ResellerConfiguredDataCenter` (`ResellerConfiguredDataCenterId`, `ResellerID`, `DataCenterCode`) VALUES
  (1, 1, 'dc1'), (2, 2, 'dc1');

INSERT IGNORE INTO `CompanyCode`
  (`CompanyCodeId`, `CompanyCode`, `CompanyName`, `Active`, `ResellerCode`, `CreatedDate`, `DataCenter`, `ClientType`, `State`)
VALUES
  (1, 'rvcl', 'RalmeVan Demo Client', 1, 'rvm', UTC_TIMESTAMP(), 'dc1', 1, 100);

INSERT IGNORE INTO `dradario_ResellerClients`
  (`ID`, `ResellerID`, `CompanyName`, `ClientCode`, `Address1`, `City`, `State`, `Zip`, `Country`, `Phone`,
   `ClientLoginIdentifier`, `Deleted`, `CreatedBy`, `CreatedDateTime`, `TimeZone`, `AccountCreated`, `PendingDelete`,
   `PendingUpdate`, `DataCenter`, `NewClientType`, `MFAEnabled`)
VALUES
  (1, 1, 'RalmeVan Demo Client', 'rvcl', '3 Main Street', 'Springfield', 'IL', '62701', 'US', '555-0102',
   'rvcl', 0, 'seed', UTC_TIMESTAMP(), 'UTC', 1, 0, 0, 'dc1', 1, 0);

INSERT IGNORE INTO `dradario_ClientUsers`
  (`ID`, `ClientID`, `FirstName`, `LastName`, `UserName`, `Deleted`, `CreatedBy`, `CreatedDateTime`, `AccountCreated`,
   `PendingDelete`, `PendingUpdate`, `Email`, `State`)
VALUES
  (1, 1, 'Demo', 'User', 'demo.user', 0, 'seed', UTC_TIMESTAMP(), 1, 0, 0, 'demo.user@example.com', 100);

-- API user: ASP.NET Identity v2 hash (PBKDF2-HMAC-SHA1, 1000 iterations, 16-byte salt, 32-byte subkey)
-- of the password RalmeVan-Api-2024!
INSERT IGNORE INTO `AspNetUsers`
  (`Id`, `Email`, `EmailConfirmed`, `PasswordHash`, `SecurityStamp`, `PhoneNumberConfirmed`, `TwoFactorEnabled`,
   `LockoutEndDateUtc`, `LockoutEnabled`, `AccessFailedCount`, `UserName`)
VALUES
  ('6f1b2d4e-8a3c-4b5d-9e7f-0a1b2c3d4e5f', NULL, 0,
   'AFofPJ57LUBoocPl9wgZKjuZCi2Jk8vM78b0xk5LlSF48xGpm93sX1XdaLQ+BFEObA==',
   '3c2f6a10-5b7e-4d8a-9f01-23456789abcd', 0, 0, NULL, 1, 0, 'apiuser');

INSERT IGNORE INTO `AspNetUserRoles` (`UserId`, `RoleId`)
  SELECT '6f1b2d4e-8a3c-4b5d-9e7f-0a1b2c3d4e5f', `Id` FROM `AspNetRoles` WHERE `Name` = 'PartnerAPIUser';

INSERT IGNORE INTO `APIUsers` (`APIUsersID`, `UserId`, `APIKey`, `PartnerID`, `ReadOnly`, `CreatedDate`, `CreatedBy`) VALUES
  (1, '6f1b2d4e-8a3c-4b5d-9e7f-0a1b2c3d4e5f', '981407bf55c08d4cf58e601c0b9eb50d', 1, 0, UTC_TIMESTAMP(), 'seed');
