-- Stand-in for the BBS system, which is not here: its customers and their phone numbers
-- (several split by "/"), in a database of its own that frmSelContactCust.aspx reads.
CREATE DATABASE IF NOT EXISTS bbs;
CREATE TABLE IF NOT EXISTS bbs.customer (
  custid VARCHAR(20) NOT NULL PRIMARY KEY,
  custname VARCHAR(100) NOT NULL,
  contactno VARCHAR(100) NOT NULL
);
INSERT IGNORE INTO bbs.customer (custid, custname, contactno) VALUES
  ('C0001', 'Syarikat Maju Sdn Bhd', '60387654321'),
  ('C0002', 'Kedai Runcit Ahmad', '60412345678/60167778888'),
  ('C0003', 'Lim Hardware', '6075551234');
GRANT SELECT ON bbs.* TO 'tpsms'@'localhost';
GRANT SELECT ON bbs.* TO 'tpsms'@'127.0.0.1';
