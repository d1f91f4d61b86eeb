-- ZalbeLio: creates the tables; run in the new database. xLogging, xVehicle and the hBuffer columns
-- BufferIsSent and BufferSentDateTime are added by the schema update at start-up.
CREATE TABLE [hTag] (
  [TagID] uniqueidentifier NOT NULL PRIMARY KEY,
  [TagTagNo] varchar(50) NULL,
  [TagRFiD] varchar(50) NULL,
  [TagARGTReferenceNo] varchar(50) NULL,
  [TagLocationCode] varchar(50) NULL,
  [TagTestModel] varchar(50) NULL,
  [TagPaddockNo] varchar(50) NULL,
  [TagSeason] int NULL,
  [TagLotNo] varchar(50) NULL,
  [TagLevel] varchar(50) NULL,
  [TagSubAreaNo] int NULL,
  [TagGroupNo] int NULL,
  [TagBaleNo] int NULL,
  [TagNoofBales] int NULL,
  [TagNoofCores] int NULL,
  [TagTotalCoreWgt] float NULL,
  [TagNoofBaleTags] int NULL,
  [TagNoofTestLabels] int NULL,
  [TagCancelled] varchar(50) NULL,
  [TagTestResult] varchar(50) NULL,
  [TagTestLinesGenerated] varchar(50) NULL,
  [TagDescription] varchar(500) NULL,
  [TagInspector] varchar(50) NULL,
  [TagScheduledInspectionDate] varchar(50) NULL,
  [TagGrowerNo] int NULL,
  [TagGrowerName] varchar(50) NULL,
  [TagPaddockName] varchar(50) NULL,
  [TagPrintSequence] int NULL,
  [TagPrintSet] varchar(50) NULL,
  [TagReceipted] varchar(50) NULL,
  [TagDateCreated] datetime NULL,
  [TagTimeCreated] datetime NULL,
  [TagUserCreated] varchar(50) NULL,
  [TagGPSMappingRequired] varchar(50) NULL,
  [TagGPSMappingCompleted] varchar(50) NULL,
  [TagImportedDate] datetime NULL,
  [TagSentToNav] bit NULL
);

CREATE TABLE [hBale] (
  [BaleID] bigint NOT NULL PRIMARY KEY,
  [BaleRFiDNo] nvarchar(50) NULL,
  [BaleDeviceCodeLast] nvarchar(50) NULL,
  [BaleDateTimeLast] datetime NULL,
  [BaleSite] nvarchar(50) NULL,
  [BaleDeviceCodePrevious] nvarchar(50) NULL,
  [BaleTagNo] nvarchar(50) NULL,
  [BaleGPSLatitude] numeric(18, 4) NULL,
  [BaleGPDLongitude] numeric(18, 4) NULL,
  [BaleDirection] nvarchar(50) NULL,
  [BaleLotNo] nvarchar(50) NULL,
  [BaleSeason] nvarchar(50) NULL,
  [BaleARGTStatus] nvarchar(50) NULL,
  [BaleARGTLevel] nvarchar(50) NULL,
  [BaleInboundDocketNo] nvarchar(50) NULL,
  [BaleInboundDocketType] nvarchar(50) NULL,
  [BaleDateTimeIn] datetime NULL,
  [BaleOutBoundDocketNo] nvarchar(50) NULL,
  [BaleOutboundDocketType] nvarchar(50) NULL,
  [BaleDateTimeOut] datetime NULL,
  [BaleUserModified] nvarchar(50) NULL,
  [BaleModifiedDateTime] datetime NULL,
  [BaleComment] nvarchar(500) NULL,
  [BaleOnSite] bit NULL,
  [BaleInactive] bit NULL,
  [BaleAssignmentError] bit NULL,
  [BaleRFUpdate] bit NULL,
  [BaleRFUpdateError] bit NULL,
  [BaleGPSUpdateError] bit NULL,
  [BaleLastRFTXNo] bigint NULL,
  [BalePreviousRFTXNo] bigint NULL,
  [BaleSyncRFDevice] bit NULL,
  [BaleMark] bit NULL
);

CREATE TABLE [hDevice] (
  [DeviceID] uniqueidentifier NOT NULL PRIMARY KEY DEFAULT NewSequentialID(),
  [DeviceName] nvarchar(50) NULL,
  [DeviceIPAddress] nvarchar(50) NULL,
  [DeviceCode] int NULL,
  [DeviceMACAddress] nvarchar(50) NULL,
  [DeviceUserName] nvarchar(50) NULL,
  [DevicePassword] nvarchar(50) NULL,
  [DeviceLocation] nvarchar(50) NULL,
  [DeviceIsIn] nvarchar(50) NULL,
  [DeviceCreated] datetime NULL,
  [DeviceIsActive] bit NULL,
  [DeviceIsNew] bit NULL,
  [DevicePEPortEntry] int NULL,
  [DevicePEPortExit] int NULL
);

CREATE TABLE [hBuffer] (
  [BufferID] uniqueidentifier NOT NULL PRIMARY KEY DEFAULT NewSequentialID(),
  [BufferBatch] nvarchar(50) NULL,
  [BufferRFID] nvarchar(50) NULL,
  [BufferReaderName] nvarchar(50) NULL,
  [BufferReaderCode] nvarchar(50) NULL,
  [BufferDirection] nvarchar(50) NULL,
  [BufferLatitude] numeric(18, 4) NULL,
  [BufferLongitude] numeric(18, 4) NULL,
  [BufferCreated] datetime NULL
);

CREATE TABLE [hBufferLog] (
  [BufferLogID] uniqueidentifier NOT NULL PRIMARY KEY,
  [BufferLogBatch] nvarchar(50) NULL,
  [BufferLogRFID] nvarchar(50) NULL,
  [BufferLogReaderName] nvarchar(50) NULL,
  [BufferLogReaderCode] nvarchar(50) NULL,
  [BufferLogDirection] nvarchar(50) NULL,
  [BufferLogLatitude] numeric(18, 4) NULL,
  [BufferLogLongitude] numeric(18, 4) NULL,
  [BufferLogCreated] datetime NULL,
  [BufferLogLastRead] datetime NULL
);

CREATE TABLE [hConfiguration] (
  [ConfigurationID] uniqueidentifier NOT NULL PRIMARY KEY DEFAULT NewSequentialID(),
  [ConfigurationKey] nvarchar(50) NOT NULL,
  [ConfigurationValue] nvarchar(500) NULL,
  [ConfigurationDescription] nvarchar(500) NULL
);

CREATE TABLE [hPhotocell] (
  [PhotocellID] uniqueidentifier NOT NULL PRIMARY KEY DEFAULT NewSequentialID(),
  [PhotocellDirection] nvarchar(1) NULL,
  [PhotocellDateTime] datetime NULL,
  [PhotocellIsActive] bit NULL,
  [PhotocellIsReconciled] bit NULL
);
