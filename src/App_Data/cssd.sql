-- Schema of the process-start page (CssdBLL). The INSERTs at the end are sample data.
CREATE TABLE machine (mcode varchar(10) PRIMARY KEY, mname varchar(100) NOT NULL);
CREATE TABLE operator (ocode varchar(10) PRIMARY KEY, oname varchar(100) NOT NULL);
CREATE TABLE item (icode varchar(20) PRIMARY KEY, iname varchar(200) NOT NULL);
CREATE TABLE item_batch (
    icode varchar(20) NOT NULL REFERENCES item,
    batch varchar(30) NOT NULL,
    expdate date,
    stock integer NOT NULL DEFAULT 0,
    PRIMARY KEY (icode, batch)
);
CREATE TABLE process_start_hdr (
    serial integer PRIMARY KEY,
    mcode varchar(10),
    start_time timestamp NOT NULL,
    end_time timestamp NOT NULL,
    ocode varchar(10),
    user_code varchar(20),
    stc_batchno varchar(30),
    std_expirydate date,
    std_realstarttime timestamp,
    appointment_no varchar(20),
    stc_sterilpressure varchar(25),
    stn_prevaccum numeric(10, 2),
    stn_lastvaccum numeric(10, 2),
    stn_steriltemp numeric(10, 2),
    stn_exuast numeric(10, 2),
    stn_steriltime numeric(10, 2),
    csn_humidity numeric(10, 2)
);
CREATE TABLE process_start_dtl (
    id serial PRIMARY KEY,
    serial integer NOT NULL REFERENCES process_start_hdr ON DELETE CASCADE,
    icode varchar(20),
    batch varchar(30),
    qty integer NOT NULL
);

-- Sample data
INSERT INTO machine VALUES ('AC01', 'Autoclave 1'), ('AC02', 'Autoclave 2'), ('EO01', 'ETO Sterilizer');
INSERT INTO operator VALUES ('OP01', 'Anna Thomas'), ('OP02', 'Ravi Kumar'), ('OP03', 'Meera Nair');
INSERT INTO item VALUES ('IT001', 'Artery Forceps'), ('IT002', 'Mayo Scissors'), ('IT003', 'Surgical Drape'), ('IT004', 'Kidney Tray');
INSERT INTO item_batch VALUES
    ('IT001', 'AF-2026-01', '2027-06-30', 40), ('IT001', 'AF-2026-02', '2027-12-31', 25),
    ('IT002', 'MS-2026-01', '2027-09-30', 30), ('IT003', 'SD-2026-01', '2027-03-31', 100),
    ('IT004', 'KT-2026-01', '2028-01-31', 15);
