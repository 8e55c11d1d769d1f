-- The stores requisition (indent) data that the approval page reads and writes.
CREATE TABLE IF NOT EXISTS hospital (
    mh_code varchar(10) PRIMARY KEY,
    mhc_desc varchar(100) NOT NULL,
    hon_decimal int NOT NULL DEFAULT 2,
    hon_inventorydecimal int NOT NULL DEFAULT 2
);
-- Departments (outlets) that raise requests.
CREATE TABLE IF NOT EXISTS outlet (
    ou_code varchar(10) PRIMARY KEY,
    ouc_desc varchar(100) NOT NULL
);
CREATE TABLE IF NOT EXISTS store (
    st_code varchar(10) PRIMARY KEY,
    psc_desc varchar(100) NOT NULL
);
CREATE TABLE IF NOT EXISTS pharmacy (
    phc_code varchar(10) PRIMARY KEY,
    phc_name varchar(100) NOT NULL
);
-- medbox and medstrips: units in a box and in a pack.
CREATE TABLE IF NOT EXISTS item (
    it_code varchar(20) PRIMARY KEY,
    itc_desc varchar(200) NOT NULL,
    itc_alias varchar(50),
    mcc_desc varchar(100),
    itc_assestitem char(1) NOT NULL DEFAULT 'N',
    medbox numeric,
    medstrips numeric
);
-- Stock on hand and its value at a store, pharmacy or outlet (loc_code).
CREATE TABLE IF NOT EXISTS stock (
    it_code varchar(20) NOT NULL REFERENCES item,
    loc_code varchar(10) NOT NULL,
    itn_qoh numeric NOT NULL DEFAULT 0,
    itn_value numeric NOT NULL DEFAULT 0,
    PRIMARY KEY (it_code, loc_code)
);
-- The request. src_reqto: S store (st_code) or P pharmacy (src_phacode).
-- src_apprstage: N none, D department approved, G general approved.
CREATE TABLE IF NOT EXISTS strmedmast (
    src_slno varchar(20) PRIMARY KEY,
    sr_no varchar(30) NOT NULL,
    src_date timestamp NOT NULL DEFAULT now(),
    src_mhcode varchar(10) REFERENCES hospital,
    src_oucode varchar(10) REFERENCES outlet,
    src_reqto char(1) NOT NULL,
    st_code varchar(10) REFERENCES store,
    src_phacode varchar(10) REFERENCES pharmacy,
    src_request varchar(100),
    src_remarks varchar(2000),
    src_apprstage char(1) NOT NULL DEFAULT 'N',
    src_cancel char(1) NOT NULL DEFAULT 'N'
);
-- The request's item lines: as requested, then status and quantities of each approval stage.
-- src_genappr: Y once general approval has passed the line.
CREATE TABLE IF NOT EXISTS strmeddetl (
    src_slno varchar(20) NOT NULL REFERENCES strmedmast,
    it_code varchar(20) NOT NULL REFERENCES item,
    srn_qty numeric NOT NULL,
    srn_uomqty numeric NOT NULL,
    src_uomtype char(1) NOT NULL DEFAULT 'N',
    src_deptstatus char(1),
    src_deptqty numeric,
    src_deptuomqty numeric,
    src_deptuomtype char(1),
    src_genstatus char(1),
    src_genqty numeric,
    src_genuomqty numeric,
    src_genuomtype char(1),
    src_genappr char(1) NOT NULL DEFAULT 'N',
    PRIMARY KEY (src_slno, it_code)
);
-- Authorisation records of a request, one a stage (iac_type D or G). iac_status: P begun, Y done.
-- iac_genappr: Y once general approval has taken up the department's authorisation.
CREATE TABLE IF NOT EXISTS indentauth (
    src_slno varchar(20) NOT NULL REFERENCES strmedmast,
    iac_type char(1) NOT NULL,
    aic_slno varchar(30) NOT NULL,
    iac_status char(1) NOT NULL,
    iac_remarks varchar(2000),
    us_code varchar(20),
    mh_code varchar(10),
    iac_genappr char(1) NOT NULL DEFAULT 'N',
    iac_date timestamp NOT NULL DEFAULT now(),
    PRIMARY KEY (src_slno, iac_type)
);
CREATE TABLE IF NOT EXISTS applog (
    apc_slno serial PRIMARY KEY,
    apc_module varchar(10),
    apc_docno varchar(30),
    apd_docdate timestamp,
    apc_type varchar(100),
    apc_before varchar(200),
    apc_action char(1),
    apc_after varchar(400),
    pt_no varchar(20),
    us_code varchar(20),
    apc_reason varchar(2000),
    created_us_code varchar(20),
    apc_mhcode varchar(10),
    apc_machine varchar(50),
    apc_osuser varchar(50),
    apc_modulefrom varchar(20),
    apc_created timestamp NOT NULL DEFAULT now()
);
