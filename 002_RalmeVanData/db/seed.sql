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

-- The QuadaRix address is the local stand-in (stubs/QuadaRixService), which stamps HeartBeatTimeUTC
-- every minute, so the data centre stays online (Helpers.DataCenter.isDataCenterOnline).
INSERT IGNORE INTO `dradario_DataCenters`
  (`DataCenterId`, `DataCenterCode`, `QuadaRixWebServiceAddress`, `Location`, `Domain`, `ServerConnectionDomain`,
   `SecureGatewayAddress`, `h5PortalGatewayAddress`, `RemoteAppWebAddress`, `MobileDriveAddress`, `FTPServerAddress`,
   `ResourceAllocationType`, `HyperVisor`, `MultiSite`, `DisableProvisioning`, `Status`, `Environment`,
   `HeartBeatTimeUTC`, `HeartBeatIntervalMin`, `WVDEnabled`, `PAMClientAuthRequired`)
VALUES
  (1, 'dc1', 'https://127.0.0.1:8443/QuadaRix.asmx', 'Local', 'dc1.local', 'dc1.local',
   '127.0.0.1', '127.0.0.1', '127.0.0.1', '127.0.0.1', '127.0.0.1',
   'Fixed', 'AzureRM', 0, 0, 'Online', 'Development',
   UTC_TIMESTAMP(), 5, 0, 0);

INSERT IGNORE INTO `DataCenterSites`
  (`DataCenterSiteId`, `DataCenterId`, `Name`, `HypervisorType`, `SecureGatewayAddress`, `h5PortalGatewayAddress`,
   `RemoteAppWebAddress`, `Location`, `IsDefault`, `Enabled`, `IsDeleted`, `Status`, `LastWriteDateTimeUtc`)
VALUES
  (1, 1, 'Site1', 'AzureRM', '127.0.0.1', '127.0.0.1', '127.0.0.1', 'Local', 1, 1, 0, 'Online', UTC_TIMESTAMP());

-- dc1's Azure AD apps, which the login.microsoftonline.com stand-in knows (stubs/OutsideServices/settings.json):
-- tenant 7d3c5a1e-2b4f-4e6a-9c8d-0f1e2d3c4b5a; the default site's app 2a6f0c1d-5e3b-4a7c-8d9e-1b2c3d4e5f60
-- (Helpers.AzureAuthenticate; secret RvSite~Graph.Secret-2024) and the WVD app 3b7e1d2c-6f4a-4b8d-9e0f-2c3d4e5f6a71
-- (Helpers.WVD; secret RvWvd~App.Secret-2024). The secrets are stored as Helpers.encryptionHelper.EncryptData
-- makes them. AzureAD_TenantID stays NULL, so dc1 keeps the ActiveDirectory directory type.
UPDATE `DataCenterSites` SET `TenantId` = '7d3c5a1e-2b4f-4e6a-9c8d-0f1e2d3c4b5a',
  `ClientId` = '2a6f0c1d-5e3b-4a7c-8d9e-1b2c3d4e5f60',
  `HypervisorPasswordEncrypted` = '0QtCuPbzJB22Q3i4S4gx/ZHy2Sw110uO1cxoyO5p9kQn9hia5sOeWMpVYaNNYkKXM0G/NOAZqiA='
WHERE `DataCenterSiteId` = 1;
UPDATE `dradario_DataCenters` SET `AzureAD_ClientID` = '2a6f0c1d-5e3b-4a7c-8d9e-1b2c3d4e5f60',
  `AzureAD_SecretKeyEncrypted` = '0QtCuPbzJB22Q3i4S4gx/ZHy2Sw110uO1cxoyO5p9kQn9hia5sOeWMpVYaNNYkKXM0G/NOAZqiA=',
  `AzureAD_WVDTenantId` = '7d3c5a1e-2b4f-4e6a-9c8d-0f1e2d3c4b5a', `AzureAD_WVDClientID` = '3b7e1d2c-6f4a-4b8d-9e0f-2c3d4e5f6a71',
  `AzureAD_WVDSecretKeyEncrypted` = 'NLujpx+KgBv/3cPdp/c9h31LFdTBop17tAYUxFMCs5A9RVCYVFXBufQ/bMmSNCi3'
WHERE `DataCenterId` = 1;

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

-- issue 10
-- API users (password RalmeVan-Api-2024!, the hash above): rvadmin10 (Admin; custom role
-- AdminRemoteTechnician with child WriteAccess), rvdistributor10 (Distributor of distributor 1000,
-- which may make sub-partners), rvpam10 (PartnerAPIUser of rvm with the custom role
-- GlobalPAMRequestor); pam.admin@example.com, a management user of rvm holding BradeZaPAMRequestor,
-- is told of pending PAM requests. Pricing locations and prices, and one telemetry row of demo.user.
INSERT IGNORE INTO `AspNetUsers`
  (`Id`, `Email`, `EmailConfirmed`, `PasswordHash`, `SecurityStamp`, `PhoneNumberConfirmed`, `TwoFactorEnabled`,
   `LockoutEndDateUtc`, `LockoutEnabled`, `AccessFailedCount`, `UserName`)
VALUES
  ('10000000-0000-4000-8000-000000001001', 'rvadmin10@example.com', 0, 'AFofPJ57LUBoocPl9wgZKjuZCi2Jk8vM78b0xk5LlSF48xGpm93sX1XdaLQ+BFEObA==',
   '10000000-0000-4000-8000-00000000a001', 0, 0, NULL, 1, 0, 'rvadmin10'),
  ('10000000-0000-4000-8000-000000001002', 'rvdistributor10@example.com', 0, 'AFofPJ57LUBoocPl9wgZKjuZCi2Jk8vM78b0xk5LlSF48xGpm93sX1XdaLQ+BFEObA==',
   '10000000-0000-4000-8000-00000000a002', 0, 0, NULL, 1, 0, 'rvdistributor10'),
  ('10000000-0000-4000-8000-000000001003', 'rvpam10@example.com', 0, 'AFofPJ57LUBoocPl9wgZKjuZCi2Jk8vM78b0xk5LlSF48xGpm93sX1XdaLQ+BFEObA==',
   '10000000-0000-4000-8000-00000000a003', 0, 0, NULL, 1, 0, 'rvpam10'),
  ('10000000-0000-4000-8000-000000001004', 'pam.admin@example.com', 0, 'AFofPJ57LUBoocPl9wgZKjuZCi2Jk8vM78b0xk5LlSF48xGpm93sX1XdaLQ+BFEObA==',
   '10000000-0000-4000-8000-00000000a004', 0, 0, NULL, 1, 0, 'pam.admin@example.com');

INSERT IGNORE INTO `AspNetUserRoles` (`UserId`, `RoleId`)
  SELECT '10000000-0000-4000-8000-000000001001', `Id` FROM `AspNetRoles` WHERE `Name` = 'Admin'
  UNION SELECT '10000000-0000-4000-8000-000000001002', `Id` FROM `AspNetRoles` WHERE `Name` = 'Distributor'
  UNION SELECT '10000000-0000-4000-8000-000000001003', `Id` FROM `AspNetRoles` WHERE `Name` = 'PartnerAPIUser'
  UNION SELECT '10000000-0000-4000-8000-000000001004', `Id` FROM `AspNetRoles` WHERE `Name` = 'CustomAuthenticationUser';

INSERT IGNORE INTO `Distributors` (`DistributorId`, `Name`, `Country`, `SubPartnersEnabled`, `RequireOrderCode`) VALUES
  (1000, 'RalmeVan Distributor', 'US', 1, 0);

INSERT IGNORE INTO `APIUsers` (`APIUsersID`, `UserId`, `APIKey`, `PartnerID`, `ReadOnly`, `CreatedDate`, `CreatedBy`, `DistributorId`) VALUES
  (1000, '10000000-0000-4000-8000-000000001001', '981407bf55c08d4cf58e601c0b9eb50d', NULL, 0, UTC_TIMESTAMP(), 'seed', NULL),
  (1001, '10000000-0000-4000-8000-000000001002', '981407bf55c08d4cf58e601c0b9eb50d', NULL, 0, UTC_TIMESTAMP(), 'seed', 1000),
  (1002, '10000000-0000-4000-8000-000000001003', '981407bf55c08d4cf58e601c0b9eb50d', 1, 0, UTC_TIMESTAMP(), 'seed', NULL);

INSERT IGNORE INTO `CustomAuthenticationRoles` (`CustomAuthenticationRoleId`, `RoleName`) VALUES
  (1000, 'GlobalPAMRequestor'), (1001, 'BradeZaPAMRequestor'), (1002, 'AdminRemoteTechnician');
INSERT IGNORE INTO `CustomAuthenticationChildRoles` (`CustomAuthenticationChildRoleId`, `CustomAuthenticationRoleId`, `RoleName`) VALUES
  (1000, 1002, 'WriteAccess');
INSERT IGNORE INTO `CustomAuthenticationUsers` (`CustomAuthenticationUserId`, `UserId`, `PartnerId`, `Firstname`, `Lastname`, `ActiveDirectoryUser`, `PrimaryAdmin`) VALUES
  (1000, '10000000-0000-4000-8000-000000001004', 1, 'Pam', 'Admin', 0, 0);
INSERT IGNORE INTO `CustomAuthenticationUserRoles` (`CustomAuthenticationUserRoleId`, `UserId`, `CustomAuthenticationRoleId`) VALUES
  (1000, '10000000-0000-4000-8000-000000001003', 1000), (1001, '10000000-0000-4000-8000-000000001004', 1001),
  (1002, '10000000-0000-4000-8000-000000001001', 1002);
INSERT IGNORE INTO `CustomAuthenticationUserChildRoles` (`CustomAuthenticationUserChildRoleId`, `UserId`, `CustomAuthenticationChildRoleId`) VALUES
  (1000, '10000000-0000-4000-8000-000000001001', 1000);

INSERT IGNORE INTO `DataCenterLocations` (`DataCenterLocationsId`, `HypervisorType`, `Location`, `ShowInPricingCalculator`, `SupportsAzureNetAppFiles`,
  `SupportsAzureAD`, `SupportsNVv4Size`, `SupportsNVSize`, `LocationFromPricing`, `LocationDisplay`, `SupportsAzureReservedInstances`) VALUES
  (1000, 'Azure', 'eastus', 1, 1, 1, 0, 1, 'eastus', 'Virginia', 1),
  (1001, 'GCE', 'us-east1', 1, 0, 0, 0, 0, 'us-east1', 'Carolina', NULL);
INSERT IGNORE INTO `PricingData_Price` (`PricingID`, `Location`, `Category`, `Name`, `Rate`, `Unit`, `CPUs`, `RamGB`, `HypervisorType`) VALUES
  (1000, 'eastus', 'Compute', 'D2s v3', 0.096, 'Hour', 2, 8, 'Azure'),
  (1001, NULL, 'Licensing', 'RDS CAL', 6.25, 'Month', NULL, NULL, 'Azure'),
  (1002, 'us-east1', 'Compute', 'n1-standard-2', 0.095, 'Hour', 2, 7, 'GCE');

INSERT IGNORE INTO `CWClientTelemetries` (`CWClientTelemetryId`, `UserId`, `TelemetryDate`, `IPAddress`, `OperatingSystemArchitecture`, `OperatingSystem`,
  `OperatingSystemVersion`, `OperatingSystemBuild`, `TotalRAM`, `CPUClockSpeed`, `CPUManufacturer`, `CPUCoreCount`, `CPUName`, `Timezone`,
  `CWClientVersion`, `CWClientOperatingTime`, `Country`, `Region`, `City`, `PostalCode`, `Latitude`, `Longitude`, `ClientId`) VALUES
  (1000, 1, '2019-03-10 12:00:00', '192.0.2.10', 'x64', 'Windows 10', '10.0', '19045', 16384, 2900, 'Intel', 4, 'Core i5', 'UTC',
   '5.4.1', 3600, 'US', 'IL', 'Springfield', '62701', 39.781700, -89.650100, 1);

-- A data centre of rvm for the PAM and technician tests (dc1 is shared by many tests).
INSERT IGNORE INTO `dradario_DataCenters`
  (`DataCenterId`, `DataCenterCode`, `QuadaRixWebServiceAddress`, `Location`, `Domain`, `ServerConnectionDomain`,
   `SecureGatewayAddress`, `h5PortalGatewayAddress`, `RemoteAppWebAddress`, `MobileDriveAddress`, `FTPServerAddress`,
   `ResourceAllocationType`, `HyperVisor`, `MultiSite`, `DisableProvisioning`, `Status`, `Environment`,
   `HeartBeatTimeUTC`, `HeartBeatIntervalMin`, `WVDEnabled`, `PAMClientAuthRequired`)
VALUES
  (1000, 'dc10', 'https://127.0.0.1:8443/QuadaRix.asmx', 'Local', 'dc10.local', 'dc10.local',
   '127.0.0.1', '127.0.0.1', '127.0.0.1', '127.0.0.1', '127.0.0.1',
   'Fixed', 'AzureRM', 0, 0, 'Online', 'Development', UTC_TIMESTAMP(), 5, 0, 0);
UPDATE `dradario_DataCenters` SET `DeployedQuadaRixAPIVersion` = '5.4.0.0' WHERE `DataCenterId` = 1000;
INSERT IGNORE INTO `DataCenterSites`
  (`DataCenterSiteId`, `DataCenterId`, `Name`, `HypervisorType`, `SecureGatewayAddress`, `h5PortalGatewayAddress`,
   `RemoteAppWebAddress`, `Location`, `IsDefault`, `Enabled`, `IsDeleted`, `Status`, `LastWriteDateTimeUtc`)
VALUES
  (1000, 1000, 'Site1', 'AzureRM', '127.0.0.1', '127.0.0.1', '127.0.0.1', 'Local', 1, 1, 0, 'Online', UTC_TIMESTAMP());
INSERT IGNORE INTO `cwbradeza_ResellerConfiguredDataCenter` (`ResellerConfiguredDataCenterId`, `ResellerID`, `DataCenterCode`) VALUES
  (1000, 1, 'dc10');
