-- The tables that the transaction details page reads (PostgreSQL).
CREATE TABLE item_master (itc_code varchar(20) PRIMARY KEY, itc_desc varchar(200) NOT NULL);
CREATE TABLE supplier (sup_code varchar(20) PRIMARY KEY, sup_name varchar(200) NOT NULL);
CREATE TABLE outlet (out_code varchar(20) PRIMARY KEY, out_name varchar(200) NOT NULL);
CREATE TABLE po_line (po_no varchar(20), po_date date NOT NULL, sup_code varchar(20) NOT NULL REFERENCES supplier,
  itc_code varchar(20) REFERENCES item_master, qty numeric NOT NULL, free_qty numeric NOT NULL DEFAULT 0, PRIMARY KEY (po_no, itc_code));
CREATE TABLE purchase_line (pur_no varchar(20) NOT NULL, pur_date date NOT NULL, po_no varchar(20), sup_code varchar(20) NOT NULL REFERENCES supplier,
  itc_code varchar(20) NOT NULL REFERENCES item_master, qty numeric NOT NULL, free_qty numeric NOT NULL DEFAULT 0);
CREATE TABLE purchase_return_line (ret_no varchar(20) NOT NULL, ret_date date NOT NULL, sup_code varchar(20) NOT NULL REFERENCES supplier,
  itc_code varchar(20) NOT NULL REFERENCES item_master, qty numeric NOT NULL);
CREATE TABLE outlet_issue_line (iss_no varchar(20) NOT NULL, iss_date date NOT NULL, out_code varchar(20) NOT NULL REFERENCES outlet,
  itc_code varchar(20) NOT NULL REFERENCES item_master, qty numeric NOT NULL);
CREATE TABLE outlet_return_line (ret_no varchar(20) NOT NULL, ret_date date NOT NULL, out_code varchar(20) NOT NULL REFERENCES outlet,
  itc_code varchar(20) NOT NULL REFERENCES item_master, qty numeric NOT NULL);
