-- The Discharge Approval page's database: what its business classes read and write.
CREATE DATABASE emr;
CREATE USER IF NOT EXISTS 'emr'@'localhost' IDENTIFIED BY 'emr';
GRANT SELECT, INSERT, UPDATE, DELETE ON emr.* TO 'emr'@'localhost';
USE emr;

CREATE TABLE department (
    DP_CODE VARCHAR(10) PRIMARY KEY,
    DPC_DESC VARCHAR(60) NOT NULL,
    HO_CODE VARCHAR(10) NOT NULL,      -- the hospital
    HEAD_DO_CODE VARCHAR(10)           -- its head doctor
);

CREATE TABLE doctor (
    DO_CODE VARCHAR(10) PRIMARY KEY,
    DOC_NAME VARCHAR(60) NOT NULL,
    DP_CODE VARCHAR(10) NOT NULL,
    SPC_DESC VARCHAR(60),              -- speciality
    DOC_QUAL VARCHAR(60),              -- qualification
    TYPE_HEAD_ASST CHAR(1),            -- H head, A assistant
    SIGN_PASSWORD CHAR(64),            -- SHA2(password, 256) of the signing password
    DIGITAL_SIGN CHAR(1) NOT NULL DEFAULT 'N'
);

CREATE TABLE house_surgeon (HS_CODE VARCHAR(10) PRIMARY KEY, HSC_DESC VARCHAR(60) NOT NULL);
CREATE TABLE staff (EMC_CODE VARCHAR(10) PRIMARY KEY, EMC_NAME VARCHAR(60) NOT NULL);
CREATE TABLE ref_doctor (REF_DO_CODE VARCHAR(10) PRIMARY KEY, REF_DOC_NAME VARCHAR(60) NOT NULL);

CREATE TABLE ip_admission (
    IP_NO VARCHAR(15) PRIMARY KEY,
    PT_NO VARCHAR(15) NOT NULL,
    IPC_STATUS CHAR(1),                -- A admitted, D discharged
    IPD_DISC DATETIME                  -- set once discharged
);

-- The doctors who treated the admission.
CREATE TABLE ip_doctor (IP_NO VARCHAR(15), DO_CODE VARCHAR(10), PRIMARY KEY (IP_NO, DO_CODE));

CREATE TABLE discharge_summary (
    DS_SLNO INT AUTO_INCREMENT PRIMARY KEY,
    IP_NO VARCHAR(15) NOT NULL,
    CV_SLNO VARCHAR(10) NOT NULL,
    TR_SLNO VARCHAR(10),
    PREPAREDCODE VARCHAR(10),          -- a doctor, a house surgeon or (DSC_EMPPREPARED = 'Y') a staff member
    DSC_EMPPREPARED CHAR(1),
    SIGNEDCODE VARCHAR(10),
    DSC_SIGNAUTH CHAR(1) NOT NULL DEFAULT 'N',
    DSC_APPROVAL CHAR(1) NOT NULL DEFAULT 'N',
    APPROVEDCODE VARCHAR(10),
    REF_DO_CODE VARCHAR(10),
    IPD_DISC DATETIME,                 -- the approved discharge date
    UNIQUE (IP_NO, CV_SLNO)
);

-- The departments and doctors ticked on a summary, with their ranks.
CREATE TABLE ds_department (
    IP_NO VARCHAR(15), CV_SLNO VARCHAR(10), DP_CODE VARCHAR(10), MAINDO_CODE VARCHAR(10), `RANK` VARCHAR(3),
    PRIMARY KEY (IP_NO, CV_SLNO, DP_CODE)
);
CREATE TABLE ds_doctor (
    IP_NO VARCHAR(15), CV_SLNO VARCHAR(10), DO_CODE VARCHAR(10), `RANK` VARCHAR(3),
    PRIMARY KEY (IP_NO, CV_SLNO, DO_CODE)
);

-- Who holds a summary open.
CREATE TABLE ds_open_user (
    IP_NO VARCHAR(15), CV_SLNO VARCHAR(10), PT_NO VARCHAR(15), USER_OPEN VARCHAR(20) NOT NULL, USER_NAME VARCHAR(60),
    PRIMARY KEY (IP_NO, CV_SLNO)
);

-- Users' menu entries in a hospital, by kind: M menus, S special rights (DISAPPROVAL, DSDATEAPPREDIT).
CREATE TABLE user_menu (
    HO_CODE VARCHAR(10), USER_CODE VARCHAR(20), MENU_TYPE CHAR(1), CMENU_UNIQUEID VARCHAR(30),
    PRIMARY KEY (HO_CODE, USER_CODE, MENU_TYPE, CMENU_UNIQUEID)
);
