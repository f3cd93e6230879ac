-- The tables the dietary credit-bill collection page reads and writes (PostgreSQL, standing in for Oracle).
CREATE TABLE clients (cu_code varchar(10) PRIMARY KEY, cuc_name varchar(100) NOT NULL);
CREATE TABLE users (us_code varchar(10) PRIMARY KEY, usc_name varchar(100) NOT NULL);
-- Credit bills, made by the billing part of the larger program.
CREATE TABLE credit_bills (
    cmc_slno serial PRIMARY KEY, cm_no varchar(10) NOT NULL, cmd_date date NOT NULL, pt_no varchar(10), em_code varchar(10),
    cu_code varchar(10) NOT NULL REFERENCES clients, cmc_name varchar(100) NOT NULL, amount numeric(12,2) NOT NULL);
CREATE TABLE receipts (
    prc_slno serial PRIMARY KEY, pr_no varchar(6) NOT NULL UNIQUE, prd_date date NOT NULL, prc_type char(1) NOT NULL,
    cu_code varchar(10) NOT NULL REFERENCES clients, pt_no varchar(10), prn_amount numeric(12,2) NOT NULL,
    prc_cancel char(1) NOT NULL DEFAULT 'N', ou_code varchar(10), finyear varchar(9), us_code varchar(10) NOT NULL REFERENCES users);
CREATE TABLE receipt_lines (
    prc_slno integer NOT NULL REFERENCES receipts, cmc_slno integer NOT NULL REFERENCES credit_bills, prn_amount numeric(12,2) NOT NULL);
-- Oracle's one-argument to_date, which the page's date predicate calls.
CREATE FUNCTION to_date(timestamp) RETURNS date AS 'SELECT $1::date' LANGUAGE sql IMMUTABLE;
