-- Sample data: clients, the cashier, credit bills and two saved receipts.
INSERT INTO clients VALUES ('C001', 'City Care Insurance'), ('C002', 'Staff Welfare Fund'), ('C003', 'Green Valley School'), ('C004', 'Shah & Sons');
INSERT INTO users VALUES ('U01', 'Cashier One');
INSERT INTO credit_bills (cm_no, cmd_date, pt_no, em_code, cu_code, cmc_name, amount) VALUES
    ('000101', '2026-07-20', '000123', NULL, 'C001', 'Mary Joseph', 450.00),
    ('000102', '2026-07-22', '004567', NULL, 'C001', 'Ravi Kumar', 300.00),
    ('000103', '2026-07-25', NULL, 'EMP01', 'C002', 'Anil Das', 120.00),
    ('000104', '2026-07-28', NULL, 'EMP02', 'C002', 'Leela Nair', 80.00),
    ('000105', '2026-07-30', 'OP7788', NULL, 'C003', 'Sara Thomas', 200.00),
    ('000106', '2026-07-31', NULL, 'EMP03', 'C004', 'Shah & Sons', 60.00);
INSERT INTO receipts (pr_no, prd_date, prc_type, cu_code, prn_amount, ou_code, finyear, us_code) VALUES
    ('000001', '2026-08-01', 'R', 'C002', 50.00, 'OUT1', '2026-2027', 'U01'),
    ('000002', '2026-08-02', 'R', 'C004', 20.00, 'OUT1', '2026-2027', 'U01');
INSERT INTO receipt_lines VALUES (1, 3, 50.00), (2, 6, 20.00);
