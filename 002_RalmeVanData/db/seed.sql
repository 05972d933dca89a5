-- RalmeVan seed data so the API can be tried (run after schema.sql; idempotent, fixed ids).
-- Load with: mysql ralmevan < seed.sql
--   master partner  rvm (ID 1, MasterPartner 0), sub-partner rvs (ID 2) of it
--   data centre     dc1 (DataCenterId 1, one default site), configured for both partners
--   client          rvcl of partner rvm, with one user, classic WVD initialised (WVDInitialized 1)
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

-- The QuadaRix address is the local stand-in (stubs/QuadaRixService), one path a data centre (so the
-- company codes it hands out are registered under it); it stamps HeartBeatTimeUTC
-- every minute, so the data centre stays online (Helpers.DataCenter.isDataCenterOnline).
INSERT IGNORE INTO `dradario_DataCenters`
  (`DataCenterId`, `DataCenterCode`, `QuadaRixWebServiceAddress`, `Location`, `Domain`, `ServerConnectionDomain`,
   `SecureGatewayAddress`, `h5PortalGatewayAddress`, `RemoteAppWebAddress`, `MobileDriveAddress`, `FTPServerAddress`,
   `ResourceAllocationType`, `HyperVisor`, `MultiSite`, `DisableProvisioning`, `Status`, `Environment`,
   `HeartBeatTimeUTC`, `HeartBeatIntervalMin`, `WVDEnabled`, `PAMClientAuthRequired`)
VALUES
  (1, 'dc1', 'https://127.0.0.1:8443/dc1/QuadaRix.asmx', 'Local', 'dc1.local', 'dc1.local',
   '127.0.0.1', '127.0.0.1', '127.0.0.1', '127.0.0.1', '127.0.0.1',
   'Fixed', 'Azure', 0, 0, 'Online', 'Development',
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
   `PendingUpdate`, `DataCenter`, `NewClientType`, `MFAEnabled`, `WVDInitialized`)
VALUES
  (1, 1, 'RalmeVan Demo Client', 'rvcl', '3 Main Street', 'Springfield', 'IL', '62701', 'US', '555-0102',
   '@rvcl.local', 0, 'seed', UTC_TIMESTAMP(), 'UTC', 1, 0, 0, 'dc1', 1, 0, 1);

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

-- Dashboard back-end API user: dashapi / RalmeVan-Dash-2024! (Identity role Admin, partner rvm),
-- APIKey b6aea8391216f9fe0a293b700fb7b742; it calls CustomAuthenticationUser/Authenticate.
-- Dashboard (custom-authentication) user of partner rvm: dash.admin@example.com / RalmeVan-Dashboard-2024!
-- with the custom-authentication role Admin. Hashes: ASP.NET Identity v2 PBKDF2 format as above.
INSERT IGNORE INTO `AspNetUsers`
  (`Id`, `Email`, `EmailConfirmed`, `PasswordHash`, `SecurityStamp`, `PhoneNumber`, `PhoneNumberConfirmed`, `TwoFactorEnabled`,
   `LockoutEndDateUtc`, `LockoutEnabled`, `AccessFailedCount`, `UserName`)
VALUES
  ('7a0d1b2c-3e4f-4a5b-8c6d-000000000700', NULL, 0,
   'AKMzF/k59SkjKygPCC/XM/TwUAHGOecZZHjOjA+61dLRBuxEn9doges/xMJdX9MU3w==',
   '7a0d1b2c-3e4f-4a5b-8c6d-100000000700', NULL, 0, 0, NULL, 1, 0, 'dashapi'),
  ('7a0d1b2c-3e4f-4a5b-8c6d-000000000701', 'dash.admin@example.com', 1,
   'AHp0nUgXa4Sixo/WCHC/MhdvTxJvbHM/zzzN5r6C2LOWBIZ/2RaNXAddYTrozoDL6g==',
   '7a0d1b2c-3e4f-4a5b-8c6d-100000000701', '+15555550142', 0, 0, NULL, 1, 0, 'dash.admin@example.com');

INSERT IGNORE INTO `AspNetUserRoles` (`UserId`, `RoleId`)
  SELECT '7a0d1b2c-3e4f-4a5b-8c6d-000000000700', `Id` FROM `AspNetRoles` WHERE `Name` = 'Admin';
INSERT IGNORE INTO `AspNetUserRoles` (`UserId`, `RoleId`)
  SELECT '7a0d1b2c-3e4f-4a5b-8c6d-000000000701', `Id` FROM `AspNetRoles` WHERE `Name` = 'CustomAuthenticationUser';

INSERT IGNORE INTO `APIUsers` (`APIUsersID`, `UserId`, `APIKey`, `PartnerID`, `ReadOnly`, `CreatedDate`, `CreatedBy`) VALUES
  (700, '7a0d1b2c-3e4f-4a5b-8c6d-000000000700', 'b6aea8391216f9fe0a293b700fb7b742', 1, 0, UTC_TIMESTAMP(), 'seed');

INSERT IGNORE INTO `CustomAuthenticationRoles` (`CustomAuthenticationRoleId`, `RoleName`) VALUES (700, 'Admin');
INSERT IGNORE INTO `CustomAuthenticationChildRoles` (`CustomAuthenticationChildRoleId`, `CustomAuthenticationRoleId`, `RoleName`) VALUES
  (700, 700, 'RemoteTechnicianWriteAccess');

INSERT IGNORE INTO `CustomAuthenticationUsers`
  (`CustomAuthenticationUserId`, `UserId`, `PartnerId`, `Firstname`, `Lastname`, `ActiveDirectoryUser`, `TwoFactorEnabled`,
   `TwoFactorUpdateRequired`, `PrimaryAdmin`)
VALUES
  (700, '7a0d1b2c-3e4f-4a5b-8c6d-000000000701', 1, 'Dana', 'Admin', 0, 0, 0, 1);

INSERT IGNORE INTO `CustomAuthenticationUserRoles` (`CustomAuthenticationUserRoleId`, `UserId`, `CustomAuthenticationRoleId`) VALUES
  (700, '7a0d1b2c-3e4f-4a5b-8c6d-000000000701', 700);
INSERT IGNORE INTO `CustomAuthenticationUserChildRoles` (`CustomAuthenticationUserChildRoleId`, `UserId`, `CustomAuthenticationChildRoleId`) VALUES
  (700, '7a0d1b2c-3e4f-4a5b-8c6d-000000000701', 700);

-- The QuadaRix API version deployed at dc1 (Utilities.GetPartnerAPISupportInfo reads it at sign-in).
UPDATE `dradario_DataCenters` SET `DeployedQuadaRixAPIVersion` = '1.0.0.0' WHERE `DataCenterId` = 1 AND `DeployedQuadaRixAPIVersion` IS NULL;
-- Users, groups, ASAP scripts and provisioning collections.
--   dc2 (DataCenterId 900) is an AADDS data centre: AzureAD_TenantID is dc1's tenant, whose directory the
--   graph.microsoft.com stand-in keeps (stubs/OutsideServices/settings.json "graphDirectory"); its default
--   site has dc1's Graph app. Clients of partner rvm: rv9cw (Cloud Workspace, dc1), rv9ns (No Services, dc1,
--   for standard users), rvad (Cloud Workspace, dc2, user amy@rvad.onmicrosoft.com).
--   Provisioning collection 900 on dc1 (one TSData server, one cached company code rv9cache),
--   ASAP script 900 and activity 900 of partner rvm on dc1.
INSERT IGNORE INTO `dradario_DataCenters`
  (`DataCenterId`, `DataCenterCode`, `QuadaRixWebServiceAddress`, `Location`, `Domain`, `ServerConnectionDomain`,
   `SecureGatewayAddress`, `h5PortalGatewayAddress`, `RemoteAppWebAddress`, `MobileDriveAddress`, `FTPServerAddress`,
   `ResourceAllocationType`, `HyperVisor`, `MultiSite`, `DisableProvisioning`, `Status`, `Environment`,
   `HeartBeatTimeUTC`, `HeartBeatIntervalMin`, `WVDEnabled`, `PAMClientAuthRequired`, `AzureAD_TenantID`,
   `AzureAD_ClientID`, `AzureAD_SecretKeyEncrypted`)
VALUES
  (900, 'dc2', 'https://127.0.0.1:8443/dc2/QuadaRix.asmx', 'Local', 'rvad.onmicrosoft.com', 'rvad.onmicrosoft.com',
   '127.0.0.1', '127.0.0.1', '127.0.0.1', '127.0.0.1', '127.0.0.1', 'Fixed', 'AzureRM', 0, 0, 'Online', 'Development',
   UTC_TIMESTAMP(), 5, 0, 0, '7d3c5a1e-2b4f-4e6a-9c8d-0f1e2d3c4b5a',
   '2a6f0c1d-5e3b-4a7c-8d9e-1b2c3d4e5f60', '0QtCuPbzJB22Q3i4S4gx/ZHy2Sw110uO1cxoyO5p9kQn9hia5sOeWMpVYaNNYkKXM0G/NOAZqiA=');

INSERT IGNORE INTO `DataCenterSites`
  (`DataCenterSiteId`, `DataCenterId`, `Name`, `HypervisorType`, `SecureGatewayAddress`, `h5PortalGatewayAddress`,
   `RemoteAppWebAddress`, `Location`, `IsDefault`, `Enabled`, `IsDeleted`, `Status`, `LastWriteDateTimeUtc`,
   `TenantId`, `ClientId`, `HypervisorPasswordEncrypted`)
VALUES
  (900, 900, 'Site1', 'AzureRM', '127.0.0.1', '127.0.0.1', '127.0.0.1', 'Local', 1, 1, 0, 'Online', UTC_TIMESTAMP(),
   '7d3c5a1e-2b4f-4e6a-9c8d-0f1e2d3c4b5a', '2a6f0c1d-5e3b-4a7c-8d9e-1b2c3d4e5f60',
   '0QtCuPbzJB22Q3i4S4gx/ZHy2Sw110uO1cxoyO5p9kQn9hia5sOeWMpVYaNNYkKXM0G/NOAZqiA=');

INSERT IGNORE INTO `cwbradeza_ResellerConfiguredDataCenter` (`ResellerConfiguredDataCenterId`, `ResellerID`, `DataCenterCode`) VALUES
  (900, 1, 'dc2');

INSERT IGNORE INTO `CompanyCode`
  (`CompanyCodeId`, `CompanyCode`, `CompanyName`, `Active`, `ResellerCode`, `CreatedDate`, `DataCenter`, `ClientType`, `State`,
   `ProvisioningCollectionId`)
VALUES
  (900, 'rv9cw', 'Seeded Workspace Client', 1, 'rvm', UTC_TIMESTAMP(), 'dc1', 1, 200, NULL),
  (901, 'rv9ns', 'Seeded Standard Client', 1, 'rvm', UTC_TIMESTAMP(), 'dc1', 4, 200, NULL),
  (902, 'rvad', 'Seeded AADDS Client', 1, 'rvm', UTC_TIMESTAMP(), 'dc2', 1, 200, NULL),
  (903, 'rv9cache', 'Seeded Cached Company', 0, 'rvm', UTC_TIMESTAMP(), 'dc1', 1, 1, 900);

INSERT IGNORE INTO `dradario_ResellerClients`
  (`ID`, `ResellerID`, `CompanyName`, `ClientCode`, `Address1`, `City`, `State`, `Zip`, `Country`, `Phone`,
   `ClientLoginIdentifier`, `Deleted`, `CreatedBy`, `CreatedDateTime`, `TimeZone`, `AccountCreated`, `PendingDelete`,
   `PendingUpdate`, `DataCenter`, `NewClientType`, `MFAEnabled`)
VALUES
  (900, 1, 'Seeded Workspace Client', 'rv9cw', '9 Main Street', 'Springfield', 'IL', '62701', 'US', '555-0109',
   '@rv9cw.local', 0, 'seed', UTC_TIMESTAMP(), 'UTC', 1, 0, 0, 'dc1', 1, 0),
  (901, 1, 'Seeded Standard Client', 'rv9ns', '9 Main Street', 'Springfield', 'IL', '62701', 'US', '555-0109',
   '@rv9ns.local', 0, 'seed', UTC_TIMESTAMP(), 'UTC', 1, 0, 0, 'dc1', 4, 0),
  (902, 1, 'Seeded AADDS Client', 'rvad', '9 Main Street', 'Springfield', 'IL', '62701', 'US', '555-0109',
   '@rvad.onmicrosoft.com', 0, 'seed', UTC_TIMESTAMP(), 'UTC', 1, 0, 0, 'dc2', 1, 0);

INSERT IGNORE INTO `dradario_ClientUsers`
  (`ID`, `ClientID`, `FirstName`, `LastName`, `UserName`, `Deleted`, `CreatedBy`, `CreatedDateTime`, `AccountCreated`,
   `PendingDelete`, `PendingUpdate`, `Email`, `State`, `CloudDrive`, `CWPowerUser`, `LocalDriveAccessEnabled`, `WakeOnDemand`)
VALUES
  (900, 902, 'Amy', 'Aad', 'amy@rvad.onmicrosoft.com', 0, 'seed', UTC_TIMESTAMP(), 1, 0, 0, 'amy@example.com', 200, 0, 0, 1, 0);

INSERT IGNORE INTO `dradario_ServerRoles` (`ServerRoleID`, `ServerRoleName`, `Description`) VALUES
  (1, 'TSData', 'Terminal and data server'), (2, 'TS', 'Terminal server'), (3, 'Data', 'Data server');

INSERT IGNORE INTO `ProvisioningCollections`
  (`ProvisioningCollectionId`, `Name`, `Description`, `DataCenter`, `DefaultDataShareDrive`, `MinimumCacheLevel`, `Status`,
   `OperatingSystem`, `Version`, `CreatedDateTime`, `PartnerId`, `ProvisioningCollectionTypeId`)
VALUES
  (900, 'Seeded Collection', 'Seeded collection', 'dc1', 'D', 1, 'Available', 'Windows Server 2019', 1, UTC_TIMESTAMP(), 1, 1);

INSERT IGNORE INTO `ProvisioningCollectionServers`
  (`ProvisioningCollectionServerId`, `ProvisioningCollectionId`, `HyperVisorTemplateName`, `StorageType`, `ServerRoleId`,
   `ServerName`, `Qty`)
VALUES
  (900, 900, 'Win2019', 'Standard', 1, 'pc9srv1', 1);

INSERT IGNORE INTO `ASAPEventSchedulingOptions` (`ASAPEventSchedulingOptionId`, `Name`) VALUES (900, 'Scheduled');
INSERT IGNORE INTO `ASAPServerExecutionOptions` (`ASAPServerExecutionOptionId`, `Name`) VALUES (900, 'AllServers'), (901, 'ServiceBoard');

INSERT IGNORE INTO `ASAPRepositoryScripts`
  (`ASAPRepositoryScriptId`, `PartnerId`, `Name`, `Script`, `Arguments`, `ExecuteWith`, `CreatedDateTime`, `CreatedBy`,
   `ScriptFileName`, `DocumentationURL`)
VALUES
  (900, 1, 'Seeded Disk Cleanup', 'Remove-Item C:\\Temp\\* -Recurse', '-Force', 'PowerShell', UTC_TIMESTAMP(), 'seed',
   'cleanup.ps1', 'https://example.com/cleanup');

INSERT IGNORE INTO `ASAPActivities`
  (`ASAPActivityId`, `PartnerId`, `ASAPRepositoryScriptId`, `ASAPServerExecutionOptionId`, `ASAPEventSchedulingOptionId`,
   `Enabled`, `CreatedDateTime`, `CreatedBy`, `ScheduleType`, `ScheduleRecurringType`, `ScheduleRecurringOccursAt`,
   `DataCenter`, `Description`, `Name`)
VALUES
  (900, 1, 900, 900, 900, 1, UTC_TIMESTAMP(), 'seed', 'Recurring', 'Daily', '02:00:00', 'dc1', 'Nightly cleanup',
   'Seeded Nightly Cleanup');

-- A distributor API user i9distributor / RalmeVan-Api-2024! (APIKey 9d15d1b7e8f04c2a9b3e6f7a8c9d0e19,
-- distributor 900) and the distributor's metadata item i9dist/k/color, for MetaDataDictionary/Distributor.
INSERT IGNORE INTO `AspNetUsers`
  (`Id`, `Email`, `EmailConfirmed`, `PasswordHash`, `SecurityStamp`, `PhoneNumberConfirmed`, `TwoFactorEnabled`,
   `LockoutEndDateUtc`, `LockoutEnabled`, `AccessFailedCount`, `UserName`)
VALUES
  ('9e0d0c0b-0a09-4908-9706-000000000900', NULL, 0,
   'AFofPJ57LUBoocPl9wgZKjuZCi2Jk8vM78b0xk5LlSF48xGpm93sX1XdaLQ+BFEObA==',
   '9e0d0c0b-0a09-4908-9706-000000000901', 0, 0, NULL, 1, 0, 'i9distributor');
INSERT IGNORE INTO `AspNetUserRoles` (`UserId`, `RoleId`)
  SELECT '9e0d0c0b-0a09-4908-9706-000000000900', `Id` FROM `AspNetRoles` WHERE `Name` IN ('PartnerAPIUser', 'Distributor');
INSERT IGNORE INTO `Distributors` (`DistributorId`, `Name`) VALUES (900, 'Seeded Distributor');
INSERT IGNORE INTO `APIUsers` (`APIUsersID`, `UserId`, `APIKey`, `PartnerID`, `ReadOnly`, `CreatedDate`, `CreatedBy`, `DistributorId`) VALUES
  (900, '9e0d0c0b-0a09-4908-9706-000000000900', '9d15d1b7e8f04c2a9b3e6f7a8c9d0e19', 1, 0, UTC_TIMESTAMP(), 'seed', 900);
INSERT IGNORE INTO `MetaDataDictionaries` (`MetaDataDictionaryId`, `AttributeValue`, `Context`, `Key`, `PartnerId`, `AttributeName`, `DistributorId`) VALUES
  (900, 'green', 'i9dist', 'k', NULL, 'color', 900);
-- Report and activity-history rows over 1-3 March 2024: a client `rvsc` of the sub-partner rvs, an
-- application service `rvas` of rvm with one application, entity counts (none on 2 March), activity
-- of each kind the ActivityHistory reports read, admin sign-ins, and an admin role with a child role.
INSERT IGNORE INTO `CompanyCode`
  (`CompanyCodeId`, `CompanyCode`, `CompanyName`, `Active`, `ResellerCode`, `CreatedDate`, `DataCenter`, `ClientType`, `State`)
VALUES
  (1100, 'rvsc', 'RalmeVan Sub Client', 1, 'rvs', '2024-03-01', 'dc1', 1, 100);

INSERT IGNORE INTO `dradario_ResellerClients`
  (`ID`, `ResellerID`, `CompanyName`, `ClientCode`, `ClientLoginIdentifier`, `Deleted`, `CreatedBy`, `CreatedDateTime`,
   `TimeZone`, `AccountCreated`, `PendingDelete`, `PendingUpdate`, `DataCenter`, `NewClientType`, `MFAEnabled`)
VALUES
  (1100, 2, 'RalmeVan Sub Client', 'rvsc', 'rvsc', 0, 'seed', '2024-03-01', 'UTC', 1, 0, 0, 'dc1', 1, 0);

INSERT IGNORE INTO `ApplicationServices`
  (`ApplicationServiceId`, `ApplicationServiceCode`, `partnerId`, `Name`, `DataCenter`, `Created`, `PendingUpdate`,
   `PendingDelete`, `CreatedBy`, `CreatedDateTime`, `DeletedBy`, `Deleted`)
VALUES
  (1100, 'rvas', 1, 'RalmeVan App Service', 'dc1', 1, 0, 0, 'seed', '2024-03-01', 'seed', 0);

INSERT IGNORE INTO `dradario_Applications` (`id`, `Application`, `CreatedBy`, `CreatedDateTime`, `Deleted`) VALUES
  (1100, 'Seed Office', 'seed', '2024-03-01', 0);

INSERT IGNORE INTO `ApplicationServiceApplications`
  (`ApplicationServiceApplicationId`, `ApplicationServiceId`, `ApplicationID`, `ApplicationVersion`, `AddedBy`, `AddedDateTime`)
VALUES
  (1100, 1100, 1100, '2024', 'seed', '2024-03-01');

INSERT IGNORE INTO `EntityCounts`
  (`EntityCountId`, `ClientId`, `ApplicationServiceId`, `ActiveUsers`, `StandardUsers`, `PowerUsers`, `MobileDriveUsers`,
   `AddedUsers`, `DeletedChurnUsers`, `DeletedNonChurnUsers`, `TSDServers`, `PowerUserServers`, `DataServers`,
   `TotalServers`, `TotalStorage`, `TotalStorageUsed`, `TotalAdditionalCPU`, `TotalAdditionalRam`, `TotalBaseCPU`,
   `TotalBaseRam`, `TotalCPU`, `TotalRam`, `TotalFreeCPU`, `TotalFreeRAM`, `TotalPendingCPU`, `TotalPendingRAM`,
   `ReportDate`, `MFAUsers`, `UniqueActiveUsersInLast24Hours`, `MaxConcurrentUsers`, `UniqueActiveUsersThisMonth`)
VALUES
  (1100, 1, 0, 5, 4, 1, 0, 1, 0, 0, 1, 0, 1, 2, 100, 40, 0, 0, 4, 8, 4, 8.50, 0, 0, 0, 0, '2024-03-01', 0, 3, 2, 5),
  (1101, 1100, 0, 3, 3, 0, 0, 0, 0, 0, 1, 0, 0, 1, 50, 10, 0, 0, 2, 4, 2, 4.25, 0, 0, 0, 0, '2024-03-01', 0, NULL, NULL, NULL),
  (1102, 0, 1100, 9, 0, 0, 0, 0, 0, 0, 2, 0, 1, 3, 200, 80, 0, 0, 8, 16, 8, 16.00, 0, 0, 0, 0, '2024-03-01', 0, 0, 0, 0),
  (1103, 1, 0, 9, 8, 1, 0, 4, 0, 0, 1, 0, 1, 2, 100, 45, 0, 0, 4, 8, 4, 8.50, 0, 0, 0, 0, '2024-03-03', 0, 6, 4, 9);

INSERT IGNORE INTO `ActivityHistories`
  (`ActivityHistoryID`, `ActivityType`, `PartnerID`, `ClientID`, `ServerName`, `RAM`, `CPU`, `PreviousRAM`, `PreviousCPU`,
   `MachineType`, `Source`, `RequestedBy`, `DriveLetter`, `DriveSpaceAvailableGB`, `DriveSpaceTotalGB`,
   `ApplicationServiceId`, `ApplicationServiceMember`, `ApplicationServiceMemberCompanyCode`,
   `ApplicationServiceApplicationId`, `SecurityGroupName`, `SecurityGroupMember`, `ActivityHistoryDateTimeUTC`)
VALUES
  (1100, 'CreateServer', 1, 1, 'RVCLTS1', 8, 4, NULL, NULL, 'D4s', 'API', 'seed', NULL, NULL, NULL, NULL, NULL, NULL, NULL, NULL, NULL, '2024-03-01 09:00:00'),
  (1101, 'CreateServerRequest', 2, 1100, 'RVSCTS1', 4, 2, NULL, NULL, 'D2s', 'API', 'seed', NULL, NULL, NULL, NULL, NULL, NULL, NULL, NULL, NULL, '2024-03-02 09:00:00'),
  (1102, 'ServerActivated', 1, 1, 'RVCLTS1', 8, 4, NULL, NULL, 'D4s', 'API', 'seed', NULL, NULL, NULL, NULL, NULL, NULL, NULL, NULL, NULL, '2024-03-01 10:00:00'),
  (1103, 'DeleteServer', 1, 1, 'RVCLTS0', NULL, NULL, NULL, NULL, NULL, 'API', 'seed', NULL, NULL, NULL, NULL, NULL, NULL, NULL, NULL, NULL, '2024-03-02 11:00:00'),
  (1104, 'UpdateResource', 1, 1, 'RVCLTS1', 16, 8, 8, 4, 'D8s', 'API', 'seed', NULL, NULL, NULL, NULL, NULL, NULL, NULL, NULL, NULL, '2024-03-02 12:00:00'),
  (1105, 'StorageChange', 1, 1, 'RVCLTS1', NULL, NULL, NULL, NULL, NULL, 'API', 'seed', 'D', 60, 100, NULL, NULL, NULL, NULL, NULL, NULL, '2024-03-03 08:00:00'),
  (1106, 'CreateApplicationService', 1, NULL, NULL, NULL, NULL, NULL, NULL, NULL, NULL, NULL, NULL, NULL, NULL, 1100, NULL, NULL, NULL, NULL, NULL, '2024-03-01 08:00:00'),
  (1107, 'DeleteApplicationService', 1, NULL, NULL, NULL, NULL, NULL, NULL, NULL, NULL, NULL, NULL, NULL, NULL, 1100, NULL, NULL, NULL, NULL, NULL, '2024-03-03 18:00:00'),
  (1108, 'AddApplicationServiceMember', 1, NULL, NULL, NULL, NULL, NULL, NULL, NULL, NULL, NULL, NULL, NULL, NULL, 1100, 'demo.user', 'rvcl', NULL, NULL, NULL, '2024-03-01 09:30:00'),
  (1109, 'DeleteApplicationServiceMember', 1, NULL, NULL, NULL, NULL, NULL, NULL, NULL, NULL, NULL, NULL, NULL, NULL, 1100, 'demo.user', 'rvcl', NULL, NULL, NULL, '2024-03-02 09:30:00'),
  (1110, 'AddApplicationServiceApplicationMember', 1, NULL, NULL, NULL, NULL, NULL, NULL, NULL, NULL, NULL, NULL, NULL, NULL, 1100, 'demo.user', 'rvcl', 1100, NULL, NULL, '2024-03-01 09:45:00'),
  (1111, 'DeleteApplicationServiceApplicationMember', 1, NULL, NULL, NULL, NULL, NULL, NULL, NULL, NULL, NULL, NULL, NULL, NULL, 1100, 'demo.user', 'rvcl', 1100, NULL, NULL, '2024-03-02 09:45:00'),
  (1112, 'AddSecurityGroupMember', 1, 1, NULL, NULL, NULL, NULL, NULL, NULL, NULL, NULL, NULL, NULL, NULL, NULL, NULL, NULL, NULL, 'rvcl-finance', 'demo.user', '2024-03-01 13:00:00'),
  (1113, 'RemoveSecurityGroupMember', 1, 1, NULL, NULL, NULL, NULL, NULL, NULL, NULL, NULL, NULL, NULL, NULL, NULL, NULL, NULL, NULL, 'rvcl-finance', 'demo.user', '2024-03-03 13:00:00');

INSERT IGNORE INTO `CustomAuthenticationLogs`
  (`CustomAuthenticationLogId`, `IPAddress`, `UserAgentString`, `Action`, `LogDate`, `Username`, `TwoFactorRequestId`, `PartnerId`)
VALUES
  (1100, '192.0.2.10', 'seed-agent', 3, '2024-03-01 07:00:00', 'admin.rvm', NULL, 1),
  (1101, '192.0.2.11', 'seed-agent', 3, '2024-03-02 07:00:00', 'admin.rvs', NULL, 2);

INSERT IGNORE INTO `CustomAuthenticationRoles` (`CustomAuthenticationRoleId`, `RoleName`) VALUES (1100, 'Reports');
INSERT IGNORE INTO `CustomAuthenticationChildRoles` (`CustomAuthenticationChildRoleId`, `CustomAuthenticationRoleId`, `RoleName`) VALUES
  (1100, 1100, 'View Reports');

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
  (1000, 'dc10', 'https://127.0.0.1:8443/dc10/QuadaRix.asmx', 'Local', 'dc10.local', 'dc10.local',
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

-- Data centre dc8 (QuadaRix API 5.4 at the stand-in) with a shared, available provisioning
-- collection (800) for new Cloud Workspace clients and application services (the tests add the cached
-- companies, State 1, that these take); catalogue applications 800 and 801; API user apiadmin8 (roles PartnerAPIUser and Admin,
-- password as apiuser's, API key 8a8d7b2c0e1f4a5b9c3d6e7f8a9b0c18) of master partner rv8 (ID 800, custom
-- application catalogue: ShowDefaultAppList 0) with sub-partner rv8s (ID 801); dc8 is configured for rvm and rv8.
INSERT IGNORE INTO `dradario_DataCenters`
  (`DataCenterId`, `DataCenterCode`, `QuadaRixWebServiceAddress`, `Location`, `Domain`, `ServerConnectionDomain`,
   `SecureGatewayAddress`, `h5PortalGatewayAddress`, `RemoteAppWebAddress`, `FTPServerAddress`, `ResourceAllocationType`,
   `HyperVisor`, `DisableProvisioning`, `Status`, `HeartBeatTimeUTC`, `HeartBeatIntervalMin`, `WVDEnabled`,
   `PAMClientAuthRequired`, `DeployedQuadaRixAPIVersion`)
VALUES
  (800, 'dc8', 'https://127.0.0.1:8443/dc8/QuadaRix.asmx', 'Local 8', 'dc8.local', 'dc8.local', '127.0.0.1', '127.0.0.1',
   '127.0.0.1', '127.0.0.1', 'Fixed', 'AzureRM', 0, 'Online', UTC_TIMESTAMP(), 5, 0, 0, '5.4.0.0');

INSERT IGNORE INTO `dradario_Reseller`
  (`ID`, `CompanyName`, `ResellerCode`, `Address1`, `City`, `State`, `Zip`, `Country`, `Phone`, `Deleted`, `CreatedBy`,
   `CreatedDateTime`, `PlatformOnly`, `MasterPartner`, `SoftwareOnly`, `DemoPartner`, `ShowDefaultAppList`)
VALUES
  (800, 'RalmeVan Partner 8', 'rv8', '8 Main Street', 'Springfield', 'IL', '62701', 'US', '555-0800', 0, 'seed',
   UTC_TIMESTAMP(), 0, 0, 0, 0, 0),
  (801, 'RalmeVan Sub Partner 8', 'rv8s', '8 Main Street', 'Springfield', 'IL', '62701', 'US', '555-0801', 0, 'seed',
   UTC_TIMESTAMP(), 0, 800, 0, 0, 0);

INSERT IGNORE INTO `cwbradeza_ResellerConfiguredDataCenter` (`ResellerConfiguredDataCenterId`, `ResellerID`, `DataCenterCode`) VALUES
  (800, 1, 'dc8'), (801, 800, 'dc8');

INSERT IGNORE INTO `ProvisioningCollections`
  (`ProvisioningCollectionId`, `Name`, `DataCenter`, `MinimumCacheLevel`, `Status`, `OperatingSystem`, `Version`, `PartnerId`,
   `ProvisioningCollectionTypeId`, `CreatedDateTime`)
VALUES
  (800, 'Shared 8', 'dc8', 1, 'Available', 'Windows Server 2019', 1, 1, 1, UTC_TIMESTAMP());
INSERT IGNORE INTO `ProvisioningCollectionServers`
  (`ProvisioningCollectionServerId`, `ProvisioningCollectionId`, `HyperVisorTemplateName`, `StorageType`, `ServerRoleId`,
   `ServerName`, `Qty`)
VALUES
  (800, 800, 'Win2019', 'Standard', 1, 'pc8srv1', 1);

INSERT IGNORE INTO `dradario_Applications`
  (`id`, `Application`, `CreatedBy`, `Subscription`, `Supported`, `SubscriptionOnly`, `VersionInfoNotRequired`,
   `MultipleVersionsAllowed`, `HideFromPartners`, `AppMustBeAssociated`, `LicenseRequired`, `NoUserDesktopIcon`, `Deleted`,
   `ResellerID`, `VisibleToAllSubPartners`)
VALUES
  (800, 'Catalogue Editor', 'seed', 0, 1, 0, 0, 0, 0, 0, 0, 0, 0, 0, 1),
  (801, 'Catalogue Viewer', 'seed', 0, 1, 0, 0, 0, 0, 0, 0, 0, 0, 0, 1);

INSERT IGNORE INTO `AspNetUsers`
  (`Id`, `Email`, `EmailConfirmed`, `PasswordHash`, `SecurityStamp`, `PhoneNumberConfirmed`, `TwoFactorEnabled`,
   `LockoutEndDateUtc`, `LockoutEnabled`, `AccessFailedCount`, `UserName`)
VALUES
  ('6f1b2d4e-8a3c-4b5d-9e7f-0a1b2c3d0800', NULL, 0,
   'AFofPJ57LUBoocPl9wgZKjuZCi2Jk8vM78b0xk5LlSF48xGpm93sX1XdaLQ+BFEObA==',
   '3c2f6a10-5b7e-4d8a-9f01-234567890800', 0, 0, NULL, 1, 0, 'apiadmin8');

INSERT IGNORE INTO `AspNetUserRoles` (`UserId`, `RoleId`)
  SELECT '6f1b2d4e-8a3c-4b5d-9e7f-0a1b2c3d0800', `Id` FROM `AspNetRoles` WHERE `Name` IN ('PartnerAPIUser', 'Admin');

INSERT IGNORE INTO `APIUsers` (`APIUsersID`, `UserId`, `APIKey`, `PartnerID`, `ReadOnly`, `CreatedDate`, `CreatedBy`) VALUES
  (800, '6f1b2d4e-8a3c-4b5d-9e7f-0a1b2c3d0800', '8a8d7b2c0e1f4a5b9c3d6e7f8a9b0c18', 800, 0, UTC_TIMESTAMP(), 'seed');

-- The provisioning steps that new clients and application services list as Pending
-- (Utilities.InsertDefaultProvisioningStatuses; clients without services skip 1 and 2).
INSERT IGNORE INTO `ProvisioningStatusActions` (`ProvisioningStatusActionId`, `Action`) VALUES
  (1, 'Create Servers'), (2, 'Install Applications'), (3, 'Create Directory'), (4, 'Create Users'),
  (5, 'Create Groups'), (6, 'Configure Access'), (7, 'Configure Remote Apps'), (8, 'Send Notifications');

-- The company code row of the application service rvas (GetApplicationService reads it)
INSERT IGNORE INTO `CompanyCode` (`CompanyCodeId`, `CompanyCode`, `CompanyName`, `Active`, `ResellerCode`, `CreatedDate`, `DataCenter`, `ClientType`, `State`)
VALUES (899, 'rvas', 'RalmeVan App Service', 1, 'rvm', '2024-03-01 00:00:00', 'dc1', 3, 200);

-- An API user of partner rvm with the Admin role (same password as apiuser), for the
-- Admin-only routes (Marketplace, WVD's global administrators).
INSERT IGNORE INTO `AspNetUsers`
  (`Id`, `Email`, `EmailConfirmed`, `PasswordHash`, `SecurityStamp`, `PhoneNumberConfirmed`, `TwoFactorEnabled`,
   `LockoutEndDateUtc`, `LockoutEnabled`, `AccessFailedCount`, `UserName`)
VALUES
  ('6f1b2d4e-8a3c-4b5d-9e7f-000000001300', NULL, 0,
   'AFofPJ57LUBoocPl9wgZKjuZCi2Jk8vM78b0xk5LlSF48xGpm93sX1XdaLQ+BFEObA==',
   '3c2f6a10-5b7e-4d8a-9f01-000000001300', 0, 0, NULL, 1, 0, 'adminuser');
INSERT IGNORE INTO `AspNetUserRoles` (`UserId`, `RoleId`)
  SELECT '6f1b2d4e-8a3c-4b5d-9e7f-000000001300', `Id` FROM `AspNetRoles` WHERE `Name` = 'Admin';
INSERT IGNORE INTO `APIUsers` (`APIUsersID`, `UserId`, `APIKey`, `PartnerID`, `ReadOnly`, `CreatedDate`, `CreatedBy`) VALUES
  (1300, '6f1b2d4e-8a3c-4b5d-9e7f-000000001300', 'a13e0c5b7d9f4e21b3c6d8e0f2a4b613', 1, 0, UTC_TIMESTAMP(), 'seed');
-- dc1's default site gets the Azure subscription and resource group that the virtual
-- desktops (WVDv2) live in, at the Resource Manager stand-in.
UPDATE `DataCenterSites` SET `SubscriptionId` = '5a1b2c3d-0013-4e5f-8a9b-0c1d2e3f4a13', `ResourceGroup` = 'rg-dc1'
  WHERE `DataCenterSiteId` = 1 AND `SubscriptionId` IS NULL;
-- A service-broker authorization key of no single partner (PartnerId 0).
INSERT IGNORE INTO `ServiceBrokerAuthorizationKeys` (`ServiceBrokerAuthorizationKeyId`, `AuthorizationKey`, `PartnerId`) VALUES
  (1300, 'rv-service-broker-key-1300', 0);

-- An administrator API user of partner rvm (same password as apiuser, API key below) for the
-- Admin-only routes (CWAzureRM, CloudInsights pre-provisioning, data-centre provisioning logs).
INSERT IGNORE INTO `AspNetUsers`
  (`Id`, `Email`, `EmailConfirmed`, `PasswordHash`, `SecurityStamp`, `PhoneNumberConfirmed`, `TwoFactorEnabled`,
   `LockoutEndDateUtc`, `LockoutEnabled`, `AccessFailedCount`, `UserName`)
VALUES
  ('1200a0b1-c2d3-4e5f-8a6b-7c8d9e0f1a2b', NULL, 0,
   'AFofPJ57LUBoocPl9wgZKjuZCi2Jk8vM78b0xk5LlSF48xGpm93sX1XdaLQ+BFEObA==',
   '1200c0d1-e2f3-4a5b-9c6d-7e8f9a0b1c2d', 0, 0, NULL, 1, 0, 'dcadmin');
INSERT IGNORE INTO `AspNetUserRoles` (`UserId`, `RoleId`)
  SELECT '1200a0b1-c2d3-4e5f-8a6b-7c8d9e0f1a2b', `Id` FROM `AspNetRoles` WHERE `Name` IN ('PartnerAPIUser', 'Admin');
INSERT IGNORE INTO `APIUsers` (`APIUsersID`, `UserId`, `APIKey`, `PartnerID`, `ReadOnly`, `CreatedDate`, `CreatedBy`) VALUES
  (1200, '1200a0b1-c2d3-4e5f-8a6b-7c8d9e0f1a2b', '12d0c1a2b3c4d5e6f7a8b9c0d1e2f3a4', 1, 0, UTC_TIMESTAMP(), 'seed');

-- A data-centre provisioning API user of partner rvm (same password as apiuser, API key below), with
-- the Identity role DataCenterProvisioning only; it signs in with PartnerCode rvm and the
-- DataCenterProvisioningCode of one of rvm's provisioning requests (the cjDeploy routes).
INSERT IGNORE INTO `AspNetUsers`
  (`Id`, `Email`, `EmailConfirmed`, `PasswordHash`, `SecurityStamp`, `PhoneNumberConfirmed`, `TwoFactorEnabled`,
   `LockoutEndDateUtc`, `LockoutEnabled`, `AccessFailedCount`, `UserName`)
VALUES
  ('2000a0b1-c2d3-4e5f-8a6b-7c8d9e0f2000', NULL, 0,
   'AFofPJ57LUBoocPl9wgZKjuZCi2Jk8vM78b0xk5LlSF48xGpm93sX1XdaLQ+BFEObA==',
   '2000c0d1-e2f3-4a5b-9c6d-7e8f9a0b2000', 0, 0, NULL, 1, 0, 'dcprovisioner');
INSERT IGNORE INTO `AspNetUserRoles` (`UserId`, `RoleId`)
  SELECT '2000a0b1-c2d3-4e5f-8a6b-7c8d9e0f2000', `Id` FROM `AspNetRoles` WHERE `Name` = 'DataCenterProvisioning';
INSERT IGNORE INTO `APIUsers` (`APIUsersID`, `UserId`, `APIKey`, `PartnerID`, `ReadOnly`, `CreatedDate`, `CreatedBy`) VALUES
  (2000, '2000a0b1-c2d3-4e5f-8a6b-7c8d9e0f2000', '20d0c1a2b3c4d5e6f7a8b9c0d1e2f320', 1, 0, UTC_TIMESTAMP(), 'seed');
