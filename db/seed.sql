-- Seed data: enough to try every job of the billing page by hand.

-- Part 1: hospital, users, parameters, doctors, patients, visits

INSERT INTO hospital (mh_code, mhc_name) VALUES ('H01', 'City General Hospital');
INSERT INTO branch (bl_code, mh_code, blc_name) VALUES ('B01', 'H01', 'Main OP');
INSERT INTO counter (cn_code, bl_code, cnc_name) VALUES ('C01', 'B01', 'OP Counter 1');

INSERT INTO app_user (us_code, usc_name) VALUES ('U001', 'Billing Clerk');
INSERT INTO user_rights (mh_code, us_code, urc_module, ur_uniqueid, urc_add, urc_edit, urc_delete)
VALUES ('H01', 'U001', 'OP', 'OPBILLING', 'Y', 'Y', 'N');
INSERT INTO user_menu (mh_code, us_code, cmenu_module, cmenu_type, cmenu_uniqueid) VALUES
    ('H01', 'U001', 'OP', 'S', 'ALLOW_DISCOUNTENTRY'),
    ('H01', 'U001', 'OP', 'S', 'ALLOW_OPBILL_CANCEL'),
    ('H01', 'U001', 'OP', 'S', 'TAXCHANGE');
INSERT INTO user_discount (mh_code, us_code, usn_noninsured, usn_insured) VALUES ('H01', 'U001', 10, 5);
INSERT INTO user_shift (mh_code, us_code, ush_from, ush_to) VALUES ('H01', 'U001', '00:00', '23:59:59');

INSERT INTO opparm (mh_code, opd_wdate, opn_decimals, opc_currency, opc_cptentryinbilling, opn_backdays,
    opc_backdayseditmode, opc_visitbasedonopcredit, opc_duealert, opc_rateedit, opc_settlement, opc_usershift,
    opc_taxmode, opc_taxonnet, opc_opcreditcollection)
VALUES ('H01', CURRENT_DATE, 2, 'AED', 'Y', 3, 'D', 'Y', 'Y', 'Y', 'N', 'Y', 'Y', 'N', 'N');

INSERT INTO tax (txc_code, txc_desc, txn_salper) VALUES ('T05', 'VAT 5%', 5);
INSERT INTO doctor (do_code, mh_code, doc_name, doc_taxcode, don_taxsplitper) VALUES
    ('D01', 'H01', 'Dr. Anil Kumar', 'T05', 50),   -- taxed: VAT 5%, half in the first split
    ('D02', 'H01', 'Dr. Meera Nair', NULL, NULL);  -- no tax
INSERT INTO procedure (pd_code, pdc_desc, pdc_alias, pdn_rate, pdc_ratedit, pdc_allowzerorate) VALUES
    ('P001', 'Consultation', '99213', 300, 'N', 'N'),
    ('P002', 'ECG', '93000', 250, 'Y', 'N'),
    ('P003', 'Dressing', '97597', 0, 'Y', 'Y'),
    ('P004', 'X-Ray Chest', '71046', 400, 'N', 'N');

INSERT INTO salutation (sa_code, sac_name) VALUES ('MR', 'Mr.'), ('MRS', 'Mrs.'), ('MS', 'Ms.');
INSERT INTO patient_type (ptc_code, ptc_desc) VALUES ('GEN', 'General'), ('COR', 'Corporate');
INSERT INTO customer (cu_code, cuc_name, cuc_visitreq) VALUES
    ('CU01', 'Gulf Petro Corp', 'Y'),
    ('CU02', 'City Bank', 'N');
INSERT INTO scheme (sc_code, scc_desc) VALUES ('SC01', 'Star Health Gold');

-- Patients, with the branch of the patient lookup each reaches (bill date = working date = today,
-- doctor = the patient's doctor).
INSERT INTO patient (pt_no, sa_code, ptc_ptname, ptc_code, ptc_type, cu_code, do_code, ptd_death) VALUES
    ('000001', 'MR',  'Ravi Menon',    'GEN', 'C', NULL,   'D01', NULL), -- plain cash: loads, no warning
    ('000002', 'MRS', 'Sara Thomas',   'GEN', 'O', NULL,   'D01', NULL), -- insured, open visit today: loads with insurance
    ('000003', 'MR',  'Omar Hassan',   'COR', 'R', 'CU01', 'D01', NULL), -- credit, customer needs a visit, none: "does not have OP Visit"
    ('000004', 'MS',  'Lina George',   'COR', 'R', 'CU02', 'D02', NULL), -- credit, customer needs no visit: loads, customer open
    ('000005', 'MR',  'John Mathew',   'GEN', 'C', NULL,   'D01', CURRENT_DATE - 30), -- dead: "Patient already declared dead."
    ('000006', 'MR',  'Sam Peter',     'GEN', 'C', NULL,   'D01', NULL), -- blocked, stop Y: message, "Patient blocked. …", stops
    ('000007', 'MRS', 'Anu Joseph',    'GEN', 'C', NULL,   'D02', NULL), -- blocked, stop N: message, then loads
    ('000008', 'MR',  'Ali Rahman',    'GEN', 'O', NULL,   'D01', NULL), -- admitted: "Patient admitted"
    ('000009', 'MS',  'Nina Paul',     'GEN', 'C', NULL,   'D02', NULL), -- due amount 1000.00: due confirmation
    ('000010', 'MR',  'Kiran Das',     'GEN', 'O', NULL,   'D01', NULL), -- OP, no visit today or yesterday: "No visit for this day"
    ('000011', 'MR',  'Vivek Nair',    'GEN', 'O', NULL,   'D01', NULL), -- OP, visit with another doctor only: "No visit for the doctor" (3)
    ('000012', 'MRS', 'Maya Iyer',     'GEN', 'O', NULL,   'D01', NULL), -- OP, doctor's visit billed: "Already billed for the doctor" (4)
    ('000013', 'MR',  'Arun Pillai',   'GEN', 'O', NULL,   'D01', NULL), -- OP, final bill prepared: "OP final bill prepared/…" (5)
    ('000014', 'MS',  'Deepa Varghese','GEN', 'O', NULL,   'D01', NULL); -- OP, visit yesterday only: asks to go on with that visit (7)

INSERT INTO patient_block (pt_no, ptc_stop, ptc_reason) VALUES
    ('000006', 'Y', 'Unpaid bills, see accounts'),
    ('000007', 'N', 'Verify identity document');
INSERT INTO patient_insurance (ins_slno, pt_no, mh_code, sc_code, insd_from, insd_to, op_coperbasedon)
VALUES ('INS0001', '000002', 'H01', 'SC01', CURRENT_DATE - 180, CURRENT_DATE + 185, 'N');
INSERT INTO ip_admission (ip_no, pt_no, ipd_admdate, ipd_disdate) VALUES ('IP0001', '000008', CURRENT_DATE - 2, NULL);
INSERT INTO patient_due (pt_no, mh_code, dun_amount, dun_paid) VALUES ('000009', 'H01', 1500, 500);

INSERT INTO visit (vsc_slno, pt_no, mh_code, do_code, vsd_date, vsc_taxreq, vsc_billed, opc_visitcompletion, ins_slno) VALUES
    ('V0002',  '000002', 'H01', 'D01', CURRENT_DATE,     'Y', 'N', 'N', 'INS0001'),
    ('V0011',  '000011', 'H01', 'D02', CURRENT_DATE,     'Y', 'N', 'N', NULL),
    ('V0012A', '000012', 'H01', 'D02', CURRENT_DATE,     'Y', 'N', 'N', NULL),
    ('V0012B', '000012', 'H01', 'D01', CURRENT_DATE,     'Y', 'Y', 'N', NULL),
    ('V0013',  '000013', 'H01', 'D01', CURRENT_DATE,     'N', 'N', 'Y', NULL),
    ('V0014',  '000014', 'H01', 'D01', CURRENT_DATE - 1, 'Y', 'N', 'N', NULL);

-- Part 2: bills, advances, day close, banks, credit limits

INSERT INTO bank (bkc_code, bkc_name) VALUES ('BK01', 'National Bank'), ('BK02', 'Emirates Trust Bank');
INSERT INTO bank_payment_mode (bp_code, bpc_desc, bpc_type) VALUES
    ('CHQ', 'Cheque to hospital bank', 'B'),
    ('DD', 'Demand draft', 'O');
INSERT INTO swipe_machine (sw_code, swc_desc, bkc_code) VALUES
    ('SW01', 'Counter 1 card machine', 'BK01'),
    ('SW02', 'Counter 2 card machine', 'BK02');
INSERT INTO discount_authority (da_code, dac_desc) VALUES ('DA01', 'Medical Director'), ('DA02', 'Billing Manager');
INSERT INTO discount_category (dc_code, dcc_desc) VALUES ('DC01', 'Staff'), ('DC02', 'Senior citizen');
-- Patients of the OP outlet pay at the billing counter (no separate cash collection).
INSERT INTO lab_outlet (mh_code, bl_code, opc_sep_cashcollection) VALUES ('H01', 'B01', 'N');
-- Sara Thomas's insurance does not cover dressings.
INSERT INTO ins_exclusion (ins_slno, pd_code, iec_cash) VALUES ('INS0001', 'P003', 'Y');

-- Credit limits of Lina George's customer CU02 (2000) and of her under it (1000) for this year;
-- her credit bill R000001 below uses 400 of both.
INSERT INTO customer_credit_limit (cu_code, ccd_fromdate, ccd_todate, ccn_limit)
VALUES ('CU02', date_trunc('year', CURRENT_DATE), date_trunc('year', CURRENT_DATE) + interval '1 year - 1 day', 2000);
INSERT INTO patient_credit_limit (pt_no, cu_code, pcd_fromdate, pcd_todate, pcn_limit)
VALUES ('000004', 'CU02', date_trunc('year', CURRENT_DATE), date_trunc('year', CURRENT_DATE) + interval '1 year - 1 day', 1000);

-- Ravi Menon's advance receipts: AR0001 1000, of which bill C000002 took 250; AR0002 500, unused.
INSERT INTO op_advance_receipt (ar_slno, ar_no, ard_date, arc_type, mh_code, pt_no, arc_description, arn_amount, arn_settledamt) VALUES
    ('AR0001', 'ADV000001', CURRENT_DATE - 10, 'OPR', 'H01', '000001', 'Advance for treatment', 1000, 250),
    ('AR0002', 'ADV000002', CURRENT_DATE - 2,  'OPR', 'H01', '000001', 'Advance for tests', 500, 0);

-- Bills of branch B01, counter C01, user U001, saved early today unless said; no tax (doctor D02).
INSERT INTO op_bill (rpc_slno, rp_no, rpd_date, rpc_type, rpc_cacr, rpc_ent, mh_code, bl_code, cn_code, us_code, pt_no,
    sa_code, ptc_name, rpc_ptcode, cu_code, do_code, rpc_taxonnet, rpn_groamt, rpn_netamt, rpn_ptpayable, rpn_credit,
    rpn_actcredit, rpn_advance, rpn_refund, rpc_cancel, rpc_canremarks, rpd_candate, rpd_colldate, rpc_colluscode,
    rpc_collcncode, rpn_cash, rpn_colledcash, rpc_module) VALUES
    -- C000001: saved cash bill, two lines, open to change or cancel (jobs 10, 11, 12).
    ('H012025000001', 'C000001', CURRENT_DATE + time '00:01', 'O', 'C', 'B', 'H01', 'B01', 'C01', 'U001', '000001',
     'MR', 'Ravi Menon', 'GEN', '', 'D02', 'N', 550, 550, 550, 0, 0, 0, 0, '', NULL, NULL, CURRENT_DATE + time '00:01', 'U001',
     '', 0, 0, 'WEBMODULE'),
    -- C000002: settled at cash counter C01; 250 of it paid from advance AR0001, 50 in cash ("Settled Bill").
    ('H012025000002', 'C000002', CURRENT_DATE + time '00:02', 'O', 'C', 'B', 'H01', 'B01', 'C01', 'U001', '000001',
     'MR', 'Ravi Menon', 'GEN', '', 'D02', 'N', 300, 300, 50, 0, 0, 250, 0, '', NULL, NULL, CURRENT_DATE + time '00:02', 'U001',
     'C01', 50, 50, 'WEBMODULE'),
    -- C000003: cancelled, with its reason ("Cancelled").
    ('H012025000003', 'C000003', CURRENT_DATE + time '00:03', 'O', 'C', 'B', 'H01', 'B01', 'C01', 'U001', '000007',
     'MRS', 'Anu Joseph', 'GEN', '', 'D02', 'N', 400, 400, 400, 0, 0, 0, 0, 'C', 'Billed to the wrong patient',
     CURRENT_DATE + time '00:04', CURRENT_DATE + time '00:03', 'U001', '', 0, 0, 'WEBMODULE'),
    -- C000004: 100 of its ECG refunded ("Refunded Amount 100.00").
    ('H012025000004', 'C000004', CURRENT_DATE + time '00:05', 'O', 'C', 'B', 'H01', 'B01', 'C01', 'U001', '000009',
     'MS', 'Nina Paul', 'GEN', '', 'D02', 'N', 250, 250, 250, 0, 0, 0, 100, '', NULL, NULL, CURRENT_DATE + time '00:05', 'U001',
     '', 0, 0, 'WEBMODULE'),
    -- C000005: saved yesterday, and counter C01's cash close for yesterday is done: not to be changed or cancelled.
    ('H012025000005', 'C000005', CURRENT_DATE - 1 + time '10:00', 'O', 'C', 'B', 'H01', 'B01', 'C01', 'U001', '000001',
     'MR', 'Ravi Menon', 'GEN', '', 'D02', 'N', 300, 300, 300, 0, 0, 0, 0, '', NULL, NULL, CURRENT_DATE - 1 + time '10:00', 'U001',
     '', 0, 0, 'WEBMODULE'),
    -- R000001: Lina George's credit bill under customer CU02 (credit 400), open to change.
    ('H012025000006', 'R000001', CURRENT_DATE + time '00:06', 'O', 'R', 'B', 'H01', 'B01', 'C01', 'U001', '000004',
     'MS', 'Lina George', 'COR', 'CU02', 'D02', 'N', 400, 400, 0, 400, 400, 0, 0, '', NULL, NULL, CURRENT_DATE + time '00:06', 'U001',
     '', 0, 0, 'WEBMODULE');

INSERT INTO op_bill_line (rpc_slno, rpc_cnt, rp_no, rpd_date, rpc_code, rpc_cacr, mh_code, bl_code, us_code, pt_no, pd_code,
    do_code, rpc_scheme, rpc_zerorate, rpn_qty, rpn_rate, rpn_groamt, rpn_netamt, rpn_cost, rpn_actual, rpn_refund,
    rpc_cancel, bmd_candate) VALUES
    ('H012025000001', '001', 'C000001', CURRENT_DATE + time '00:01', 'OT', 'C', 'H01', 'B01', 'U001', '000001', 'P001', 'D02', 'N', 'N', 1, 300, 300, 300, 300, 300, 0, '', NULL),
    ('H012025000001', '002', 'C000001', CURRENT_DATE + time '00:01', 'OT', 'C', 'H01', 'B01', 'U001', '000001', 'P002', 'D02', 'N', 'N', 1, 250, 250, 250, 250, 250, 0, '', NULL),
    ('H012025000002', '001', 'C000002', CURRENT_DATE + time '00:02', 'OT', 'C', 'H01', 'B01', 'U001', '000001', 'P001', 'D02', 'N', 'N', 1, 300, 300, 300, 300, 300, 0, '', NULL),
    ('H012025000003', '001', 'C000003', CURRENT_DATE + time '00:03', 'OT', 'C', 'H01', 'B01', 'U001', '000007', 'P004', 'D02', 'N', 'N', 1, 400, 400, 400, 400, 400, 0, 'C', CURRENT_DATE),
    ('H012025000004', '001', 'C000004', CURRENT_DATE + time '00:05', 'OT', 'C', 'H01', 'B01', 'U001', '000009', 'P002', 'D02', 'N', 'N', 1, 250, 250, 250, 250, 250, 100, '', NULL),
    ('H012025000005', '001', 'C000005', CURRENT_DATE - 1 + time '10:00', 'OT', 'C', 'H01', 'B01', 'U001', '000001', 'P001', 'D02', 'N', 'N', 1, 300, 300, 300, 300, 300, 0, '', NULL),
    ('H012025000006', '001', 'R000001', CURRENT_DATE + time '00:06', 'OT', 'R', 'H01', 'B01', 'U001', '000004', 'P004', 'D02', 'N', 'N', 1, 400, 400, 400, 400, 400, 0, '', NULL);

INSERT INTO op_advance_settlement (rpc_slno, ar_slno, oac_amount) VALUES ('H012025000002', 'AR0001', 250);

INSERT INTO op_dayclose (mh_code, cn_code, dcd_date, us_code, dcd_done)
VALUES ('H01', 'C01', CURRENT_DATE - 1, 'U001', CURRENT_DATE - 1 + time '23:00');

INSERT INTO app_log (apc_module, apc_type, apc_action, apc_docno, apd_docdate, pt_no, us_code, created_us_code, apc_mhcode,
    apc_reason, apc_before, apc_after, apc_modulefrom) VALUES
    ('OP', 'BILLING', 'C', 'C000003', CURRENT_DATE + time '00:04', '000007', 'U001', 'U001', 'H01',
     'Billed to the wrong patient', 'OPPATIENT Cash 400.00', 'OPPATIENT Cash 400.00', 'WEBMODULE');
