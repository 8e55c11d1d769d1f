-- One sample request, R1001, from the general ward of hospital H1 to the main store.
INSERT INTO hospital VALUES ('H1', 'city hospital', 2, 2) ON CONFLICT DO NOTHING;
INSERT INTO outlet VALUES ('OU1', 'general ward') ON CONFLICT DO NOTHING;
INSERT INTO store VALUES ('ST1', 'main store') ON CONFLICT DO NOTHING;
INSERT INTO pharmacy VALUES ('PH1', 'main pharmacy') ON CONFLICT DO NOTHING;
INSERT INTO item VALUES
    ('IT1', 'Surgical gloves', 'GLV', 'Consumables', 'N', 100, 10),
    ('IT2', 'Infusion pump', 'PMP', 'Equipment', 'Y', 1, 1),
    ('IT3', 'Cotton roll', 'COT', 'Consumables', 'N', 50, 5)
    ON CONFLICT DO NOTHING;
INSERT INTO stock VALUES ('IT1', 'ST1', 500, 2500), ('IT1', 'OU1', 20, 100), ('IT2', 'ST1', 3, 45000), ('IT3', 'ST1', 120, 960)
    ON CONFLICT DO NOTHING;
INSERT INTO strmedmast (src_slno, sr_no, src_mhcode, src_oucode, src_reqto, st_code, src_request, src_remarks)
    VALUES ('R1001', 'IND/2026/1001', 'H1', 'OU1', 'S', 'ST1', 'ward sister', 'urgent for the ward') ON CONFLICT DO NOTHING;
INSERT INTO strmeddetl (src_slno, it_code, srn_qty, srn_uomqty, src_uomtype)
    VALUES ('R1001', 'IT1', 200, 2, 'B'), ('R1001', 'IT2', 1, 1, 'N'), ('R1001', 'IT3', 10, 10, 'N') ON CONFLICT DO NOTHING;
-- Two earlier requests of the gloves to the main store, for F3's last three requests.
INSERT INTO strmedmast (src_slno, sr_no, src_date, src_mhcode, src_oucode, src_reqto, st_code, src_request, src_apprstage)
    VALUES ('R0999', 'IND/2026/0999', '2026-11-02 10:15', 'H1', 'OU1', 'S', 'ST1', 'ward sister', 'D'),
           ('R1000', 'IND/2026/1000', '2026-11-20 09:30', 'H1', 'OU1', 'S', 'ST1', 'ward sister', 'D') ON CONFLICT DO NOTHING;
INSERT INTO strmeddetl (src_slno, it_code, srn_qty, srn_uomqty, src_uomtype, src_deptstatus, src_deptqty, src_deptuomqty, src_deptuomtype)
    VALUES ('R0999', 'IT1', 300, 3, 'B', 'Y', 300, 3, 'B'), ('R1000', 'IT1', 50, 5, 'S', 'P', 50, 5, 'S') ON CONFLICT DO NOTHING;
