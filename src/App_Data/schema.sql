-- Tables the department-approval list reads. Loaded by start.sh and by the tests; no sample data.
CREATE TABLE IF NOT EXISTS hospital_settings (central_store boolean NOT NULL);

CREATE TABLE IF NOT EXISTS clinic (
    mh_code varchar(20) PRIMARY KEY,
    mhc_desc varchar(100) NOT NULL);

CREATE TABLE IF NOT EXISTS outlet (
    ou_code varchar(20) PRIMARY KEY,
    ouc_desc varchar(100) NOT NULL,
    mh_code varchar(20) NOT NULL REFERENCES clinic);

-- The outlets each user may raise or approve requisitions for.
CREATE TABLE IF NOT EXISTS user_outlet (
    user_code varchar(20) NOT NULL,
    ou_code varchar(20) NOT NULL REFERENCES outlet,
    PRIMARY KEY (user_code, ou_code));

-- Stores and pharmacies that requisitions are raised to.
CREATE TABLE IF NOT EXISTS store (
    st_code varchar(20) PRIMARY KEY,
    psc_desc varchar(100) NOT NULL);

-- src_reqto 'S' (store, st_code) or 'P' (pharmacy, src_phacode); srd_priority 'H' or 'L'.
CREATE TABLE IF NOT EXISTS requisition (
    src_slno varchar(20) PRIMARY KEY,
    sr_no integer NOT NULL,
    src_mhcode varchar(20) NOT NULL REFERENCES clinic,
    ou_code varchar(20) NOT NULL REFERENCES outlet,
    src_reqto char(1) NOT NULL,
    st_code varchar(20) REFERENCES store,
    src_phacode varchar(20) REFERENCES store,
    srd_date date NOT NULL,
    srd_priority char(1) NOT NULL,
    src_request varchar(100) NOT NULL);

-- Approval flags: 'Y' approved, 'R' rejected, 'P' partly, '' pending; src_cancel 'Y' cancelled.
CREATE TABLE IF NOT EXISTS requisition_item (
    src_slno varchar(20) NOT NULL REFERENCES requisition,
    item_no integer NOT NULL,
    srd_depauth varchar(1) NOT NULL DEFAULT '',
    srd_genauth varchar(1) NOT NULL DEFAULT '',
    src_cancel varchar(1),
    PRIMARY KEY (src_slno, item_no));
