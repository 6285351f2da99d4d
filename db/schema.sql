-- The hospital database of the investigation status page. Safe to load again.
CREATE TABLE IF NOT EXISTS doctor (
    docode varchar(20) PRIMARY KEY,
    salutation varchar(10) NOT NULL DEFAULT 'Dr.',
    docname varchar(100) NOT NULL,
    docqualification varchar(100) NOT NULL DEFAULT '',
    speciality varchar(100) NOT NULL DEFAULT ''
);

CREATE TABLE IF NOT EXISTS patient (
    pt_no varchar(10) PRIMARY KEY,
    ptc_ptname varchar(100) NOT NULL,
    firstname varchar(60) NOT NULL DEFAULT '',
    ptc_sex char(1),
    ptc_dob date,
    ptc_mobile varchar(20)
);

CREATE TABLE IF NOT EXISTS visit (
    vsc_slno varchar(20) PRIMARY KEY,
    pt_no varchar(10) NOT NULL,
    docode varchar(20) NOT NULL,
    vsc_date timestamp NOT NULL DEFAULT LOCALTIMESTAMP
);

-- One row per sub-procedure of a request; tsc_pdcodesub = pd_code for a single test.
CREATE TABLE IF NOT EXISTS investigation (
    id serial PRIMARY KEY,
    type char(1) NOT NULL,                  -- L lab, R radiology
    pr_slno integer NOT NULL,
    bmc_slno varchar(20),                   -- empty until billed
    bmc_cnt integer,
    scan_no integer NOT NULL DEFAULT 0,
    pd_code varchar(20) NOT NULL,
    pdc_desc varchar(200) NOT NULL,
    tsc_pdcodesub varchar(20) NOT NULL,
    subpdc_desc varchar(200) NOT NULL,
    pt_no varchar(10) NOT NULL,
    docode varchar(20),
    vsc_slno varchar(20),
    ip_no varchar(20),
    bmc_ipop char(1),                       -- I inpatient, O outpatient
    nscode varchar(20),
    oucode varchar(20),
    prd_date timestamp,
    bmd_date timestamp,
    tsd_checkdate timestamp,
    tsc_checked char(1) NOT NULL DEFAULT 'N',
    abnormal char(1) NOT NULL DEFAULT 'N',
    panic char(1) NOT NULL DEFAULT 'N',
    tdc_doctorview varchar(3) NOT NULL DEFAULT 'No',
    tdc_doctorviewrem varchar(100),
    tdc_doctorviewdocode varchar(20),
    tdc_doctorviewdate timestamp,
    tsc_rsltinformedpatient varchar(3) NOT NULL DEFAULT 'No',
    tsc_rsltinformedrem varchar(100),
    pac_denail char(1) NOT NULL DEFAULT 'N',
    pac_denailrem varchar(100),
    bmc_nursmarked char(1) NOT NULL DEFAULT 'N'
);

CREATE TABLE IF NOT EXISTS hospital_settings (
    readytoviewsms char(1) NOT NULL DEFAULT 'N',
    smsresendtimelimitinhrs integer NOT NULL DEFAULT 0
);
INSERT INTO hospital_settings SELECT 'N', 0 WHERE NOT EXISTS (SELECT 1 FROM hospital_settings);

CREATE TABLE IF NOT EXISTS sms_log (
    id serial PRIMARY KEY,
    type char(1) NOT NULL,
    vsc_slno varchar(20),
    ip_no varchar(20),
    pt_no varchar(10) NOT NULL,
    mobile varchar(20),
    message varchar(300) NOT NULL,
    sent_on timestamp NOT NULL
);
