-- Tables of the Radiology Result Status page. PostgreSQL stands in for the hospital's Oracle server.
CREATE TABLE billmast (
    bmc_slno varchar(20) PRIMARY KEY,
    bm_no varchar(10) NOT NULL,
    ho_code varchar(10) NOT NULL,
    oc_code varchar(10) NOT NULL,
    pt_no varchar(10) NOT NULL,
    ptc_name varchar(100) NOT NULL,
    bmc_loadd1 varchar(200),
    bmc_mobileno varchar(15),
    ptc_sex char(1),
    age varchar(10),
    bmc_cacr char(1)
);

CREATE TABLE progroup (
    pg_code varchar(10) PRIMARY KEY,
    ho_code varchar(10) NOT NULL,
    pgc_desc varchar(100) NOT NULL
);

-- pcc_type 'R' marks a radiology category.
CREATE TABLE procategory (
    pc_code varchar(10) PRIMARY KEY,
    pcc_desc varchar(100) NOT NULL,
    pcc_type char(1) NOT NULL
);

CREATE TABLE prodescription (
    pd_code varchar(10) PRIMARY KEY,
    ho_code varchar(10) NOT NULL,
    pdc_desc varchar(200) NOT NULL,
    pg_code varchar(10) NOT NULL REFERENCES progroup,
    pc_code varchar(10) NOT NULL REFERENCES procategory
);

CREATE TABLE billdetl (
    bmc_slno varchar(20) NOT NULL REFERENCES billmast,
    bmc_cnt integer NOT NULL,
    pd_code varchar(10) NOT NULL REFERENCES prodescription,
    bmd_date date NOT NULL,
    bdc_radorderno varchar(20),
    bdc_radaccepted char(1) NOT NULL DEFAULT 'N',
    PRIMARY KEY (bmc_slno, bmc_cnt, pd_code)
);

CREATE TABLE scanresult (
    bmc_slno varchar(20) NOT NULL,
    bmc_cnt integer NOT NULL,
    pd_code varchar(10) NOT NULL,
    scandata text,
    scan_entered char(1) NOT NULL DEFAULT 'N',
    scan_entdate timestamp,
    scan_checked char(1) NOT NULL DEFAULT 'N',
    scan_printed char(1) NOT NULL DEFAULT 'N',
    src_delivered char(1) NOT NULL DEFAULT 'N',
    src_repstatus char(1) NOT NULL DEFAULT 'N',
    deliveredto varchar(100),
    deliverytime timestamp,
    PRIMARY KEY (bmc_slno, bmc_cnt, pd_code),
    FOREIGN KEY (bmc_slno, bmc_cnt, pd_code) REFERENCES billdetl
);

CREATE TABLE doctor (
    do_code varchar(10) PRIMARY KEY,
    doc_name varchar(100) NOT NULL
);

CREATE TABLE assignstudy (
    bmc_slno varchar(20) NOT NULL,
    bmc_cnt integer NOT NULL,
    pd_code varchar(10) NOT NULL,
    do_code varchar(10) NOT NULL REFERENCES doctor,
    PRIMARY KEY (bmc_slno, bmc_cnt, pd_code, do_code),
    FOREIGN KEY (bmc_slno, bmc_cnt, pd_code) REFERENCES billdetl
);

-- The radiologists marked for each user of a head office.
CREATE TABLE markedradiologist (
    us_code varchar(10) NOT NULL,
    ho_code varchar(10) NOT NULL,
    do_code varchar(10) NOT NULL REFERENCES doctor,
    PRIMARY KEY (us_code, ho_code, do_code)
);

-- orderacceptencerequresultentry 'N': results are entered without order acceptance, so the order columns are hidden.
CREATE TABLE radiologyparameter (
    ho_code varchar(10) NOT NULL,
    oc_code varchar(10) NOT NULL,
    orderacceptencerequresultentry char(1) NOT NULL DEFAULT 'Y',
    PRIMARY KEY (ho_code, oc_code)
);
