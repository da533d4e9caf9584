-- Stand-in for the eHR system, which is not here: its staff and their phone numbers
-- (several split by "/"), in a database of its own that frmSelContacteHR.aspx reads.
CREATE DATABASE IF NOT EXISTS ehr;
CREATE TABLE IF NOT EXISTS ehr.staff (
  staffid VARCHAR(20) NOT NULL PRIMARY KEY,
  staffname VARCHAR(100) NOT NULL,
  contactno VARCHAR(100) NOT NULL
);
INSERT IGNORE INTO ehr.staff (staffid, staffname, contactno) VALUES
  ('E0001', 'Ahmad bin Ali', '60123456701'),
  ('E0002', 'Tan Mei Ling', '60123456702/60198765402'),
  ('E0003', 'Raj Kumar', '60123456703');
GRANT SELECT ON ehr.* TO 'tpsms'@'localhost';
GRANT SELECT ON ehr.* TO 'tpsms'@'127.0.0.1';
