-- The tables of the Radiology Result Entry form. The hospital system fills the order lines,
-- patients, bills and lists; the form writes the results. Applied by ./start on every start.
CREATE TABLE IF NOT EXISTS patient (
    pt_no         varchar(20) PRIMARY KEY,
    pt_salutation varchar(10) NOT NULL DEFAULT '',
    pt_name       varchar(100) NOT NULL,
    pt_sex        char(1) NOT NULL,
    pt_dob        date NOT NULL
);

-- do_type: R radiologist, A anaesthesiologist, D any other doctor.
CREATE TABLE IF NOT EXISTS doctor (
    do_code varchar(20) PRIMARY KEY,
    do_name varchar(100) NOT NULL,
    do_type char(1) NOT NULL DEFAULT 'D'
);

-- pd_type: R radiology procedure, C contrast agent.
CREATE TABLE IF NOT EXISTS procedure (
    pd_code  varchar(20) PRIMARY KEY,
    pdc_desc varchar(200) NOT NULL,
    pd_type  char(1) NOT NULL DEFAULT 'R'
);

CREATE TABLE IF NOT EXISTS bill (
    bm_slno      bigint PRIMARY KEY,
    bm_billno    varchar(20) NOT NULL,
    bm_billdate  date NOT NULL,
    pt_no        varchar(20) NOT NULL,
    bm_ipno      varchar(20) NOT NULL DEFAULT '',
    bm_bedno     varchar(20) NOT NULL DEFAULT '',
    bm_refdocode varchar(20) NOT NULL DEFAULT '',
    bm_mlc       char(1) NOT NULL DEFAULT 'N'
);

-- One order line of a bill: BmcSlno is the bill, bmcCnt the line.
CREATE TABLE IF NOT EXISTS bill_line (
    bmc_slno         bigint NOT NULL,
    bmc_cnt          int NOT NULL,
    pd_code          varchar(20) NOT NULL,
    bmc_orderno      varchar(20) NOT NULL DEFAULT '',
    bmc_clinicalinfo text NOT NULL DEFAULT '',
    bmc_techinstn    text NOT NULL DEFAULT '',
    PRIMARY KEY (bmc_slno, bmc_cnt)
);

-- The lists behind the lookup boxes. Radiologists and anaesthesiologists are doctors (do_type),
-- contrast agents are procedures (pd_type).
CREATE TABLE IF NOT EXISTS report_template (
    rt_id   serial PRIMARY KEY,
    pd_code varchar(20) NOT NULL,
    rt_name varchar(200) NOT NULL,
    rt_text text NOT NULL DEFAULT ''
);

CREATE TABLE IF NOT EXISTS machine (
    mc_code varchar(20) PRIMARY KEY,
    mc_name varchar(100) NOT NULL
);

CREATE TABLE IF NOT EXISTS film (
    fl_code  varchar(20) PRIMARY KEY,
    flc_desc varchar(100) NOT NULL
);

CREATE TABLE IF NOT EXISTS medicine (
    item_code varchar(20) PRIMARY KEY,
    item_name varchar(200) NOT NULL
);

CREATE TABLE IF NOT EXISTS anaesthesia_type (
    an_code varchar(20) PRIMARY KEY,
    an_desc varchar(100) NOT NULL
);

-- What the form stores: one result per order line, with its contrast, film and medication rows
-- and its attachments. Flags hold Y or N.
CREATE TABLE IF NOT EXISTS radiology_result (
    rr_id                serial PRIMARY KEY,
    bmc_slno             bigint NOT NULL,
    bmc_cnt              int NOT NULL,
    rt_id                int NOT NULL,
    rr_text              text NOT NULL,
    rr_impression        text NOT NULL DEFAULT '',
    rr_radiologist       varchar(20) NOT NULL,
    rr_machine           varchar(20) NOT NULL,
    rr_provisional       char(1) NOT NULL DEFAULT 'N',
    rr_oncall            char(1) NOT NULL DEFAULT 'N',
    rr_count             varchar(10) NOT NULL DEFAULT '',
    rr_remarks           varchar(190) NOT NULL DEFAULT '',
    rr_anaesthesia       char(1) NOT NULL DEFAULT 'N',
    rr_antype            varchar(20) NOT NULL DEFAULT '',
    rr_anaesthesiologist varchar(20) NOT NULL DEFAULT '',
    rr_anaesremarks      varchar(500) NOT NULL DEFAULT '',
    rr_assigned          varchar(20) NOT NULL DEFAULT '',
    rr_verified          char(1) NOT NULL DEFAULT 'N',
    rr_preliminary       char(1) NOT NULL DEFAULT 'N',
    rr_usercode          varchar(20) NOT NULL DEFAULT '',
    rr_date              timestamp NOT NULL,
    UNIQUE (bmc_slno, bmc_cnt)
);

CREATE TABLE IF NOT EXISTS result_contrast (
    rr_id              int NOT NULL,
    rcc_contrastpdcode varchar(20) NOT NULL,
    rcc_reaction       char(1) NOT NULL,
    rcc_slno           serial PRIMARY KEY
);

CREATE TABLE IF NOT EXISTS result_film (
    rr_id      int NOT NULL,
    fl_code    varchar(20) NOT NULL,
    fln_used   varchar(10) NOT NULL DEFAULT '',
    fln_wasted varchar(10) NOT NULL DEFAULT '',
    fln_slno   serial PRIMARY KEY
);

CREATE TABLE IF NOT EXISTS result_medication (
    rmn_slno     serial PRIMARY KEY,
    rr_id        int NOT NULL,
    item_code    varchar(20) NOT NULL,
    item_remarks varchar(500) NOT NULL DEFAULT '',
    it_checked   char(1) NOT NULL DEFAULT 'N'
);

CREATE TABLE IF NOT EXISTS result_attachment (
    rr_id   int NOT NULL,
    ra_file varchar(260) NOT NULL,
    ra_path varchar(400) NOT NULL
);
