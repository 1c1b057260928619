-- Schema for the database functions of TT_Utils.vb (MariaDB 10.3+). Load it into an empty
-- database: mariadb DBNAME < schema.sql
--
-- Column order is part of the contract: GetConfiguration reads Configuration, Parameter, Motor,
-- CarriageBoard and Custom by position, and GetHeadList reads Head columns 0-15 by position.
-- *_Hash columns hold Encoding.UTF8.GetChars of a 20-byte digest: at most 20 characters, any of
-- them outside the BMP or U+0000, so utf8mb4 with a binary, no-pad collation (an exact match).
-- app_Color is TINYINT, not BOOLEAN: the connector returns TINYINT(1) as Boolean and
-- CInt(True) is -1, which no app_type matches.
-- cstm_LogoRaw holds the raw logo bytes, bound and read back as bytes.

CREATE TABLE Application (
  app_PK INT AUTO_INCREMENT PRIMARY KEY,
  app_Name VARCHAR(100),
  app_Code SMALLINT UNSIGNED,
  app_Color TINYINT UNSIGNED
) CHARSET=utf8mb4;

CREATE TABLE Customer (
  cus_PK INT AUTO_INCREMENT PRIMARY KEY,
  cus_Name VARCHAR(100),
  cus_Code SMALLINT UNSIGNED
) CHARSET=utf8mb4;

CREATE TABLE Ink (
  ink_PK INT AUTO_INCREMENT PRIMARY KEY,
  ink_Name VARCHAR(100),
  ink_Code SMALLINT UNSIGNED
) CHARSET=utf8mb4;

CREATE TABLE Parameter (
  pri_PK INT AUTO_INCREMENT PRIMARY KEY,
  pri_Firmware INT UNSIGNED,
  pri_Parameter INT UNSIGNED,
  pri_DT1 SMALLINT,
  pri_DT2 SMALLINT,
  pri_DT3 SMALLINT,
  pri_DT4 SMALLINT,
  pri_StepError SMALLINT,
  pri_DT1_std SMALLINT,
  pri_DT2_std SMALLINT,
  pri_DT3_std SMALLINT,
  pri_DT4_std SMALLINT,
  pri_StepError_std SMALLINT,
  pri_Customer SMALLINT UNSIGNED,
  pri_ApplicationCount SMALLINT UNSIGNED,
  pri_InkCount SMALLINT UNSIGNED,
  pri_OffsetX SMALLINT,
  pri_OffsetY SMALLINT,
  pri_OffsetZ SMALLINT,
  pri_ZSubthreshold SMALLINT,
  pri_Option1 SMALLINT UNSIGNED,
  pri_Option2 SMALLINT UNSIGNED,
  pri_PositionXZ INT UNSIGNED,
  pri_PurgeSpeed SMALLINT UNSIGNED,
  pri_CarriageWidth INT UNSIGNED,
  pri_CarriageOvertravel INT UNSIGNED,
  pri_BelowZeroCapping SMALLINT UNSIGNED,
  pri_DeltaZStep INT UNSIGNED,
  pri_Hash VARCHAR(20) COLLATE utf8mb4_nopad_bin
);

CREATE TABLE Parameter_Application (
  Parameter_FK INT,
  Application_FK INT
);

CREATE TABLE Parameter_Ink (
  Parameter_FK INT,
  Ink_FK INT
);

CREATE TABLE Motor (
  mot_PK INT AUTO_INCREMENT PRIMARY KEY,
  mot_MaxPosition INT UNSIGNED,
  mot_MinPosition INT UNSIGNED,
  mot_CappingPosition INT UNSIGNED,
  mot_ChangeHeadPosition INT UNSIGNED,
  mot_WiperStartPosition INT UNSIGNED,
  mot_WiperEndPosition INT UNSIGNED,
  mot_SafetyPosition INT UNSIGNED,
  mot_PurgePosition INT UNSIGNED,
  mot_AfterPrintPosition INT UNSIGNED,
  mot_ZeroMediaPosition INT UNSIGNED,
  mot_Ramp_std SMALLINT UNSIGNED,
  mot_Ramp_emc SMALLINT UNSIGNED,
  mot_Ramp_setup SMALLINT UNSIGNED,
  mot_Resolution SMALLINT UNSIGNED,
  mot_Current_std SMALLINT UNSIGNED,
  mot_Current_setup SMALLINT UNSIGNED,
  mot_MaxFrequency_std INT UNSIGNED,
  mot_MaxFrequency_setup INT UNSIGNED,
  mot_MinFrequency_std INT UNSIGNED,
  mot_MinFrequency_setup INT UNSIGNED,
  mot_SensorZero SMALLINT UNSIGNED,
  mot_SensorOvertravel SMALLINT UNSIGNED,
  mot_Status SMALLINT UNSIGNED,
  mot_Axi SMALLINT UNSIGNED,
  mot_Hash VARCHAR(20) COLLATE utf8mb4_nopad_bin
);

CREATE TABLE CarriageBoard (
  cb_PK INT AUTO_INCREMENT PRIMARY KEY,
  cb_SetupEncoder SMALLINT UNSIGNED,
  cb_StartT1 SMALLINT UNSIGNED,
  cb_EndT1 SMALLINT UNSIGNED,
  cb_StartT2 SMALLINT UNSIGNED,
  cb_EndT2 SMALLINT UNSIGNED,
  cb_StartT3 SMALLINT UNSIGNED,
  cb_EndT3 SMALLINT UNSIGNED,
  cb_StartT4 SMALLINT UNSIGNED,
  cb_EndT4 SMALLINT UNSIGNED,
  cb_Frequency SMALLINT UNSIGNED,
  cb_Preset SMALLINT UNSIGNED,
  cb_EncoderDivision SMALLINT UNSIGNED,
  cb_ZDelay SMALLINT UNSIGNED,
  cb_SDRAM1 INT UNSIGNED,
  cb_SDRAM2 INT UNSIGNED,
  cb_SDRAM3 INT UNSIGNED,
  cb_SDRAM4 INT UNSIGNED,
  cb_PurgeDrops1 SMALLINT UNSIGNED,
  cb_PurgeDrops2 SMALLINT UNSIGNED,
  cb_PurgeDrops3 SMALLINT UNSIGNED,
  cb_PurgeDrops4 SMALLINT UNSIGNED,
  cb_PurgeDropsPrint1 SMALLINT UNSIGNED,
  cb_PurgeDropsPrint2 SMALLINT UNSIGNED,
  cb_PurgeDropsPrint3 SMALLINT UNSIGNED,
  cb_PurgeDropsPrint4 SMALLINT UNSIGNED,
  cb_Hash VARCHAR(20) COLLATE utf8mb4_nopad_bin
);

CREATE TABLE Custom (
  cstm_PK INT AUTO_INCREMENT PRIMARY KEY,
  cstm_Logo MEDIUMTEXT CHARSET utf8mb4,
  cstm_LogoRaw MEDIUMBLOB,
  cstm_Hash VARCHAR(20) COLLATE utf8mb4_nopad_bin
);

CREATE TABLE Configuration (
  conf_PK INT AUTO_INCREMENT PRIMARY KEY,
  conf_Parameter INT,
  conf_MotorX INT,
  conf_MotorY INT,
  conf_MotorZ INT,
  conf_CB INT,
  conf_Custom INT,
  conf_Name VARCHAR(255),
  conf_Description TEXT
) CHARSET=utf8mb4;

CREATE TABLE FPGA (
  fpga_PK INT AUTO_INCREMENT PRIMARY KEY,
  fpga_FW_MB VARCHAR(20),
  fpga_FW_MCB VARCHAR(20),
  fpga_FW_CB VARCHAR(20),
  fpga_FW_Parameter VARCHAR(20),
  fpga_DNA BIGINT UNSIGNED,
  fpga_Hash VARCHAR(20) COLLATE utf8mb4_nopad_bin
) CHARSET=utf8mb4;

CREATE TABLE Head (
  head_PK INT AUTO_INCREMENT PRIMARY KEY,
  head_Application INT,
  head_Ink INT,
  head_FillDate DATE,
  head_EndDate DATE,
  head_Batch INT UNSIGNED,
  head_CartridgeNumber INT UNSIGNED,
  head_PurgeTime INT UNSIGNED,
  head_ServiceTime INT UNSIGNED,
  head_DropMax INT UNSIGNED,
  head_DropWarning INT UNSIGNED,
  head_Type INT UNSIGNED,
  head_VFire DECIMAL(4,1),
  head_TFire INT UNSIGNED,
  head_PulseWarming INT UNSIGNED,
  head_MaxFrequency INT UNSIGNED,
  head_Customer INT,
  head_Position TINYINT UNSIGNED
);

CREATE TABLE HeadSnapshot (
  hdss_PK INT AUTO_INCREMENT PRIMARY KEY,
  hdss_Head INT,
  hdss_DropCount INT UNSIGNED
);

CREATE TABLE Printer (
  prtr_PK INT AUTO_INCREMENT PRIMARY KEY,
  prtr_Number INT UNSIGNED
);

CREATE TABLE MemoryDump (
  mem_PK INT AUTO_INCREMENT PRIMARY KEY,
  mem_Printer INT,
  mem_Parameter INT,
  mem_MotorX INT,
  mem_MotorY INT,
  mem_MotorZ INT,
  mem_CB INT,
  mem_FPGA INT,
  mem_Custom INT,
  mem_InstalledHead1 INT,
  mem_InstalledHead2 INT,
  mem_InstalledHead3 INT,
  mem_InstalledHead4 INT,
  mem_PrintCount INT UNSIGNED,
  meme_StepCount INT UNSIGNED,
  mem_HeadCount SMALLINT UNSIGNED
);

CREATE TABLE Log (
  log_PK INT AUTO_INCREMENT PRIMARY KEY,
  log_User VARCHAR(100),
  log_Date DATETIME,
  log_Action VARCHAR(255),
  log_Description TEXT,
  log_MemoryDump BIGINT UNSIGNED,
  log_Configuration BIGINT UNSIGNED
) CHARSET=utf8mb4;
