-- Schema of the outpatient billing page's database (PostgreSQL).

-- Part 1: hospital, users, parameters, doctors, patients, visits

-- Codes and serials are text, as the page passes them from hidden fields; flags are 'Y' or 'N'.

CREATE TABLE hospital (
    mh_code     varchar(10) PRIMARY KEY,
    mhc_name    varchar(100) NOT NULL
);

CREATE TABLE branch (
    bl_code     varchar(10) PRIMARY KEY,
    mh_code     varchar(10) NOT NULL REFERENCES hospital,
    blc_name    varchar(100) NOT NULL
);

CREATE TABLE counter (
    cn_code     varchar(10) PRIMARY KEY,
    bl_code     varchar(10) NOT NULL REFERENCES branch,
    cnc_name    varchar(100) NOT NULL
);

CREATE TABLE app_user (
    us_code     varchar(10) PRIMARY KEY,
    usc_name    varchar(100) NOT NULL
);

-- Add, edit and delete rights of a user on a screen (ur_uniqueid) of a module, per hospital.
CREATE TABLE user_rights (
    mh_code     varchar(10) NOT NULL REFERENCES hospital,
    us_code     varchar(10) NOT NULL REFERENCES app_user,
    urc_module  varchar(10) NOT NULL,
    ur_uniqueid varchar(30) NOT NULL,
    urc_add     varchar(1) NOT NULL DEFAULT 'N',
    urc_edit    varchar(1) NOT NULL DEFAULT 'N',
    urc_delete  varchar(1) NOT NULL DEFAULT 'N',
    PRIMARY KEY (mh_code, us_code, urc_module, ur_uniqueid)
);

-- Special rights granted to a user (menu type 'S'), e.g. ALLOW_DISCOUNTENTRY, TAXCHANGE.
CREATE TABLE user_menu (
    mh_code        varchar(10) NOT NULL REFERENCES hospital,
    us_code        varchar(10) NOT NULL REFERENCES app_user,
    cmenu_module   varchar(10) NOT NULL,
    cmenu_type     varchar(1) NOT NULL,
    cmenu_uniqueid varchar(30) NOT NULL,
    PRIMARY KEY (mh_code, us_code, cmenu_module, cmenu_type, cmenu_uniqueid)
);

-- Highest discount percentage a user may give on insured and non-insured lines.
CREATE TABLE user_discount (
    mh_code        varchar(10) NOT NULL REFERENCES hospital,
    us_code        varchar(10) NOT NULL REFERENCES app_user,
    usn_noninsured numeric(6,2) NOT NULL DEFAULT 0,
    usn_insured    numeric(6,2) NOT NULL DEFAULT 0,
    PRIMARY KEY (mh_code, us_code)
);

-- Daily shift hours of a user; a cash or credit bill needs one covering the time of saving
-- (when opparm.opc_usershift is 'Y').
CREATE TABLE user_shift (
    mh_code     varchar(10) NOT NULL REFERENCES hospital,
    us_code     varchar(10) NOT NULL REFERENCES app_user,
    ush_from    time NOT NULL,
    ush_to      time NOT NULL
);

-- The OP parameters: one row, for the hospital mh_code.
CREATE TABLE opparm (
    opp_id                   integer PRIMARY KEY DEFAULT 1 CHECK (opp_id = 1),
    mh_code                  varchar(10) NOT NULL REFERENCES hospital,
    opd_wdate                date,                    -- working date: the date new bills take
    opn_decimals             integer NOT NULL DEFAULT 2,
    opc_currency             varchar(10) NOT NULL,
    opc_cptentryinbilling    varchar(1),              -- 'Y': the alias column is the CPT code
    opn_backdays             integer,                 -- bills older than this may not be edited
    opc_backdayseditmode     varchar(1),              -- 'D' days, else hours
    opc_visitbasedonopcredit varchar(1) NOT NULL DEFAULT 'N', -- 'Y': OP bills need a visit
    opc_duealert             varchar(1) NOT NULL DEFAULT 'N',
    opc_rateedit             varchar(1) NOT NULL DEFAULT 'N',
    opc_settlement           varchar(1) NOT NULL DEFAULT 'N',
    opc_usershift            varchar(1) NOT NULL DEFAULT 'N',
    opc_taxmode              varchar(1) NOT NULL DEFAULT 'N', -- 'Y': tax split in two
    opc_taxonnet             varchar(1) NOT NULL DEFAULT 'N',
    opc_opcreditcollection   varchar(1) NOT NULL DEFAULT 'N'
);

CREATE TABLE tax (
    txc_code    varchar(10) PRIMARY KEY,
    txc_desc    varchar(50) NOT NULL,
    txn_salper  numeric(6,2) NOT NULL
);

-- A doctor's default tax and the share of it (percent) that goes to the first split.
CREATE TABLE doctor (
    do_code         varchar(10) PRIMARY KEY,
    mh_code         varchar(10) NOT NULL REFERENCES hospital,
    doc_name        varchar(100) NOT NULL,
    doc_taxcode     varchar(10) REFERENCES tax,
    don_taxsplitper numeric(6,2)
);

CREATE TABLE procedure (
    pd_code           varchar(10) PRIMARY KEY,
    pdc_desc          varchar(100) NOT NULL,
    pdc_alias         varchar(20),                 -- CPT code
    pdn_rate          numeric(14,3) NOT NULL,
    pdc_ratedit       varchar(1) NOT NULL DEFAULT 'N',
    pdc_allowzerorate varchar(1) NOT NULL DEFAULT 'N'
);

CREATE TABLE salutation (
    sa_code     varchar(10) PRIMARY KEY,
    sac_name    varchar(20) NOT NULL
);

CREATE TABLE patient_type (
    ptc_code    varchar(10) PRIMARY KEY,
    ptc_desc    varchar(50) NOT NULL
);

-- Credit customers; cuc_visitreq 'Y': their patients are billed only on a day with a visit.
CREATE TABLE customer (
    cu_code      varchar(10) PRIMARY KEY,
    cuc_name     varchar(100) NOT NULL,
    cuc_visitreq varchar(1) NOT NULL DEFAULT 'N'
);

CREATE TABLE scheme (
    sc_code     varchar(10) PRIMARY KEY,
    scc_desc    varchar(100) NOT NULL
);

-- ptc_type is the bill type the patient is billed under by default (O, C, R, M); do_code the
-- patient's doctor.
CREATE TABLE patient (
    pt_no       varchar(20) PRIMARY KEY,
    sa_code     varchar(10) REFERENCES salutation,
    ptc_ptname  varchar(100) NOT NULL,
    ptc_code    varchar(10) REFERENCES patient_type,
    ptc_type    varchar(1) NOT NULL DEFAULT 'C',
    cu_code     varchar(10) REFERENCES customer,
    do_code     varchar(10) REFERENCES doctor,
    ptd_death   date
);

-- A block on a patient: its message is shown; ptc_stop 'Y' also stops billing.
CREATE TABLE patient_block (
    pt_no       varchar(20) PRIMARY KEY REFERENCES patient,
    ptc_stop    varchar(1) NOT NULL DEFAULT 'N',
    ptc_reason  varchar(200) NOT NULL
);

-- Insurance of a patient in a hospital, valid from insd_from to insd_to; op_coperbasedon is
-- what co-payment is taken on: N net, G gross, D discount after co-payment.
CREATE TABLE patient_insurance (
    ins_slno        varchar(20) PRIMARY KEY,
    pt_no           varchar(20) NOT NULL REFERENCES patient,
    mh_code         varchar(10) NOT NULL REFERENCES hospital,
    sc_code         varchar(10) NOT NULL REFERENCES scheme,
    insd_from       date NOT NULL,
    insd_to         date NOT NULL,
    op_coperbasedon varchar(1) NOT NULL DEFAULT 'N'
);

-- Admissions (in-patient); one without a discharge date means the patient is admitted.
CREATE TABLE ip_admission (
    ip_no       varchar(20) PRIMARY KEY,
    pt_no       varchar(20) NOT NULL REFERENCES patient,
    ipd_admdate date NOT NULL,
    ipd_disdate date
);

-- What the patient owes the hospital from earlier bills, and what of it is paid.
CREATE TABLE patient_due (
    du_slno     serial PRIMARY KEY,
    pt_no       varchar(20) NOT NULL REFERENCES patient,
    mh_code     varchar(10) NOT NULL REFERENCES hospital,
    dun_amount  numeric(14,3) NOT NULL,
    dun_paid    numeric(14,3) NOT NULL DEFAULT 0
);

-- OP visits. vsc_billed 'Y': a bill has been made for the visit. opc_visitcompletion 'Y': the
-- OP final bill is prepared (or being prepared) for it, unless vsc_reopened is 'Y'. ins_slno:
-- the insurance the visit is under.
CREATE TABLE visit (
    vsc_slno            varchar(20) PRIMARY KEY,
    pt_no               varchar(20) NOT NULL REFERENCES patient,
    mh_code             varchar(10) NOT NULL REFERENCES hospital,
    do_code             varchar(10) NOT NULL REFERENCES doctor,
    vsd_date            date NOT NULL,
    vsc_taxreq          varchar(1),
    vsc_billed          varchar(1) NOT NULL DEFAULT 'N',
    opc_visitcompletion varchar(1) NOT NULL DEFAULT 'N',
    vsc_reopened        varchar(1) NOT NULL DEFAULT 'N',
    ins_slno            varchar(20) REFERENCES patient_insurance
);

-- Part 2: bills, advances, day close, banks, credit limits

-- Bills: one header per bill (rpc_slno), its procedure lines, and the application log.
-- rpc_cacr is the bill type (O, C, R, M). rpc_cancel: '' saved, 'P' waiting for a separate cash
-- counter to collect, 'C' cancelled. A bill is settled when a cash counter collected it
-- (rpc_collcncode and rpc_colluscode set). opc_slno: the OP console bill that took it in.
CREATE TABLE op_bill (
    rpc_slno              varchar(20) PRIMARY KEY,
    rp_no                 varchar(20) NOT NULL,
    rpd_date              timestamp NOT NULL,
    rpd_eddate            timestamp,
    rpc_type              varchar(1) NOT NULL DEFAULT 'O',
    rpc_cacr              varchar(1) NOT NULL,
    rpc_ent               varchar(1),
    mh_code               varchar(10) NOT NULL REFERENCES hospital,
    bl_code               varchar(10),
    cn_code               varchar(10),
    us_code               varchar(10),
    pt_no                 varchar(20) NOT NULL REFERENCES patient,
    sa_code               varchar(10),
    ptc_name              varchar(100),
    rpc_ptcode            varchar(10),
    cu_code               varchar(10),
    do_code               varchar(10),
    vsc_slno              varchar(20),
    ins_slno              varchar(20),
    sc_code               varchar(10),
    rpc_coperbasedon      varchar(1),
    rpc_taxonnet          varchar(1),
    rpc_finyear           varchar(10),
    rpc_patient           varchar(1),
    rpc_inhouse           varchar(1),
    rpc_westbill          varchar(10),
    rpc_collprint         varchar(1),
    rpc_cashtype          varchar(10),
    rpc_machine           varchar(50),
    rpc_osuser            varchar(50),
    rpc_module            varchar(20),
    rpn_groamt            numeric(14,3) NOT NULL DEFAULT 0,
    rpn_disamt            numeric(14,3) NOT NULL DEFAULT 0,
    rpn_netamt            numeric(14,3) NOT NULL DEFAULT 0,
    rpn_totdeduct         numeric(14,3) NOT NULL DEFAULT 0,
    rpn_totcopayment      numeric(14,3) NOT NULL DEFAULT 0,
    rpn_ptpayable         numeric(14,3) NOT NULL DEFAULT 0,
    rpn_credit            numeric(14,3) NOT NULL DEFAULT 0,
    rpn_actcredit         numeric(14,3) NOT NULL DEFAULT 0,
    rpn_advance           numeric(14,3) NOT NULL DEFAULT 0,
    rpn_round             numeric(14,3) NOT NULL DEFAULT 0,
    rpn_refund            numeric(14,3) NOT NULL DEFAULT 0,
    rpn_collected         numeric(14,3) NOT NULL DEFAULT 0,
    rpn_adjpaid           numeric(14,3) NOT NULL DEFAULT 0,
    rpn_adjrecv           numeric(14,3) NOT NULL DEFAULT 0,
    rpn_balance           numeric(14,3) NOT NULL DEFAULT 0,
    rpn_outstand          numeric(14,3) NOT NULL DEFAULT 0,
    rpn_tottax            numeric(14,3) NOT NULL DEFAULT 0,
    rpn_tottaxch          numeric(14,3) NOT NULL DEFAULT 0,
    rpn_tottaxcr          numeric(14,3) NOT NULL DEFAULT 0,
    rpn_taxsplit1         numeric(14,3) NOT NULL DEFAULT 0,
    rpn_taxsplit2         numeric(14,3) NOT NULL DEFAULT 0,
    rpn_taxsplit1ch       numeric(14,3) NOT NULL DEFAULT 0,
    rpn_taxsplit2ch       numeric(14,3) NOT NULL DEFAULT 0,
    rpn_taxsplit1cr       numeric(14,3) NOT NULL DEFAULT 0,
    rpn_taxsplit2cr       numeric(14,3) NOT NULL DEFAULT 0,
    rpc_cancel            varchar(1) NOT NULL DEFAULT '',
    rpc_canremarks        varchar(200),
    rpd_candate           timestamp,
    rpd_colldate          timestamp,
    rpc_colluscode        varchar(10) NOT NULL DEFAULT '',
    rpc_collcncode        varchar(10) NOT NULL DEFAULT '',
    rpn_cash              numeric(14,3) NOT NULL DEFAULT 0,
    rpn_card              numeric(14,3) NOT NULL DEFAULT 0,
    rpn_cheque            numeric(14,3) NOT NULL DEFAULT 0,
    rpn_colledcash        numeric(14,3) NOT NULL DEFAULT 0,
    rpn_balancecashreturn numeric(14,3) NOT NULL DEFAULT 0,
    rpc_banktranstype     varchar(1) NOT NULL DEFAULT '',
    bp_code               varchar(10) NOT NULL DEFAULT '',
    bkc_code              varchar(10) NOT NULL DEFAULT '',
    sw_code               varchar(10) NOT NULL DEFAULT '',
    rpc_name              varchar(100),
    rpc_no                varchar(30),
    rpd_chqdate           timestamp,
    rpc_accno             varchar(30),
    rpc_cardno            varchar(30),
    rpc_cardname          varchar(50),
    rpd_expdate           timestamp,
    rpc_ccauthcode        varchar(30),
    rpc_cardappcode       varchar(30),
    rpc_esibillno         varchar(30),
    rpc_esino             varchar(30),
    rpd_esiadmopdate      varchar(20),
    rpd_esidisdate        varchar(20),
    opc_slno              varchar(20) NOT NULL DEFAULT ''
);

-- rpc_cnt numbers the lines of a bill ("001", "002", …); rpn_refund is what was paid back on
-- the line. A cancelled line keeps its row with rpc_cancel 'C'.
CREATE TABLE op_bill_line (
    rpl_id           serial PRIMARY KEY,
    rpc_slno         varchar(20) NOT NULL REFERENCES op_bill (rpc_slno),
    rpc_cnt          varchar(5) NOT NULL,
    rp_no            varchar(20),
    rpd_date         timestamp,
    rpc_code         varchar(5),
    rpc_cacr         varchar(1),
    mh_code          varchar(10),
    bl_code          varchar(10),
    us_code          varchar(10),
    pt_no            varchar(20),
    pd_code          varchar(10) NOT NULL REFERENCES procedure,
    do_code          varchar(10),
    da_code          varchar(10),
    dc_code          varchar(10),
    rpc_scheme       varchar(1),
    rpc_patient      varchar(1),
    rpc_zerorate     varchar(1),
    rpn_qty          numeric(14,3) NOT NULL DEFAULT 0,
    rpn_rate         numeric(14,3) NOT NULL DEFAULT 0,
    rpn_groamt       numeric(14,3) NOT NULL DEFAULT 0,
    rpn_disper       numeric(14,3) NOT NULL DEFAULT 0,
    rpn_disamt       numeric(14,3) NOT NULL DEFAULT 0,
    rpn_netamt       numeric(14,3) NOT NULL DEFAULT 0,
    rpn_cost         numeric(14,3) NOT NULL DEFAULT 0,
    rpn_actual       numeric(14,3) NOT NULL DEFAULT 0,
    opn_deductper    numeric(14,3) NOT NULL DEFAULT 0,
    rpn_deduct       numeric(14,3) NOT NULL DEFAULT 0,
    rpn_copaymentper numeric(14,3) NOT NULL DEFAULT 0,
    rpn_copayment    numeric(14,3) NOT NULL DEFAULT 0,
    rpn_refund       numeric(14,3) NOT NULL DEFAULT 0,
    rpc_taxcode      varchar(10),
    rpn_taxper       numeric(14,3) NOT NULL DEFAULT 0,
    rpn_tottax       numeric(14,3) NOT NULL DEFAULT 0,
    rpn_tottaxch     numeric(14,3) NOT NULL DEFAULT 0,
    rpn_tottaxcr     numeric(14,3) NOT NULL DEFAULT 0,
    rpn_taxsplitper  numeric(14,3) NOT NULL DEFAULT 0,
    rpn_taxsplit1    numeric(14,3) NOT NULL DEFAULT 0,
    rpn_taxsplit2    numeric(14,3) NOT NULL DEFAULT 0,
    rpn_taxsplit1ch  numeric(14,3) NOT NULL DEFAULT 0,
    rpn_taxsplit2ch  numeric(14,3) NOT NULL DEFAULT 0,
    rpn_taxsplit1cr  numeric(14,3) NOT NULL DEFAULT 0,
    rpn_taxsplit2cr  numeric(14,3) NOT NULL DEFAULT 0,
    rpc_cancel       varchar(1) NOT NULL DEFAULT '',
    bmd_candate      timestamp
);
CREATE UNIQUE INDEX op_bill_line_cnt ON op_bill_line (rpc_slno, rpc_cnt);

-- Application log: who saved, changed ('M') or cancelled ('C') which document, and why.
CREATE TABLE app_log (
    apl_id          serial PRIMARY KEY,
    apc_module      varchar(10),
    apc_type        varchar(20),
    apc_action      varchar(1),
    apc_docno       varchar(20),
    apd_docdate     timestamp,
    pt_no           varchar(20),
    us_code         varchar(10),
    created_us_code varchar(10),
    apc_mhcode      varchar(10),
    apc_reason      varchar(200),
    apc_before      varchar(200),
    apc_after       varchar(200),
    apc_machine     varchar(50),
    apc_osuser      varchar(50),
    apc_modulefrom  varchar(20),
    apd_created     timestamp NOT NULL DEFAULT now()
);

-- Advance receipts (arc_type 'OPR': outpatient) and what each bill took from them.
-- arn_settledamt is the sum of the receipt's live settlements.
CREATE TABLE op_advance_receipt (
    ar_slno          varchar(20) PRIMARY KEY,
    ar_no            varchar(20) NOT NULL,
    ard_date         timestamp NOT NULL,
    arc_type         varchar(3) NOT NULL DEFAULT 'OPR',
    mh_code          varchar(10) NOT NULL REFERENCES hospital,
    pt_no            varchar(20) NOT NULL REFERENCES patient,
    arc_description  varchar(100),
    arn_amount       numeric(14,3) NOT NULL,
    arn_settledamt   numeric(14,3) NOT NULL DEFAULT 0
);

CREATE TABLE op_advance_settlement (
    oac_id     serial PRIMARY KEY,
    rpc_slno   varchar(20) NOT NULL REFERENCES op_bill (rpc_slno),
    ar_slno    varchar(20) NOT NULL REFERENCES op_advance_receipt (ar_slno),
    oac_amount numeric(14,3) NOT NULL
);

-- Cash close of a counter for a working day: bills of that day on that counter are closed.
CREATE TABLE op_dayclose (
    dcl_id   serial PRIMARY KEY,
    mh_code  varchar(10) NOT NULL REFERENCES hospital,
    cn_code  varchar(10) NOT NULL,
    dcd_date date NOT NULL,
    us_code  varchar(10),
    dcd_done timestamp NOT NULL DEFAULT now()
);

-- Banks; how a cheque or transfer is paid (bpc_type 'B': into one of the banks, else the
-- payer's bank is typed in); card swipe machines with the bank each pays into by default.
CREATE TABLE bank (
    bkc_code varchar(10) PRIMARY KEY,
    bkc_name varchar(50) NOT NULL
);

CREATE TABLE bank_payment_mode (
    bp_code  varchar(10) PRIMARY KEY,
    bpc_desc varchar(50) NOT NULL,
    bpc_type varchar(1) NOT NULL
);

CREATE TABLE swipe_machine (
    sw_code  varchar(10) PRIMARY KEY,
    swc_desc varchar(50) NOT NULL,
    bkc_code varchar(10) REFERENCES bank (bkc_code)
);

-- Credit limits for a period: of a customer (all its credit bills), and of one patient under a
-- customer.
CREATE TABLE customer_credit_limit (
    ccl_id       serial PRIMARY KEY,
    cu_code      varchar(10) NOT NULL REFERENCES customer,
    ccd_fromdate date NOT NULL,
    ccd_todate   date NOT NULL,
    ccn_limit    numeric(14,3) NOT NULL
);

CREATE TABLE patient_credit_limit (
    pcl_id       serial PRIMARY KEY,
    pt_no        varchar(20) NOT NULL REFERENCES patient,
    cu_code      varchar(10) NOT NULL REFERENCES customer,
    pcd_fromdate date NOT NULL,
    pcd_todate   date NOT NULL,
    pcn_limit    numeric(14,3) NOT NULL
);

-- Procedures a patient's insurance does not cover ('Y': the patient pays them as cash).
CREATE TABLE ins_exclusion (
    ins_slno  varchar(20) NOT NULL REFERENCES patient_insurance,
    pd_code   varchar(10) NOT NULL REFERENCES procedure,
    iec_cash  varchar(1) NOT NULL DEFAULT 'Y',
    PRIMARY KEY (ins_slno, pd_code)
);

-- The hospital's lab outlet, and whether a separate cash counter collects what patients pay
-- on cash bills.
CREATE TABLE lab_outlet (
    mh_code                varchar(10) NOT NULL REFERENCES hospital,
    bl_code                varchar(10) NOT NULL,
    opc_sep_cashcollection varchar(1) NOT NULL DEFAULT 'N',
    PRIMARY KEY (mh_code, bl_code)
);

-- Who may give a discount on a line, and the discount categories a line's discount falls under.
CREATE TABLE discount_authority (
    da_code  varchar(10) PRIMARY KEY,
    dac_desc varchar(50) NOT NULL
);

CREATE TABLE discount_category (
    dc_code  varchar(10) PRIMARY KEY,
    dcc_desc varchar(50) NOT NULL
);
