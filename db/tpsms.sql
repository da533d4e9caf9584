-- The phone book's database. Safe to load again: it keeps what is stored.
CREATE DATABASE IF NOT EXISTS tpsms;
USE tpsms;

CREATE TABLE IF NOT EXISTS contactheader (
  groupid INT NOT NULL AUTO_INCREMENT PRIMARY KEY,
  groupname VARCHAR(100) NOT NULL UNIQUE
);

CREATE TABLE IF NOT EXISTS contactdetails (
  groupid INT NOT NULL,
  recipientid VARCHAR(20) NOT NULL,
  contactno VARCHAR(50) NOT NULL,
  KEY (groupid)
);

CREATE TABLE IF NOT EXISTS cmzcountrycode (
  code VARCHAR(10) NOT NULL PRIMARY KEY,
  country VARCHAR(60) NOT NULL,
  delflag TINYINT NOT NULL DEFAULT 0
);

INSERT IGNORE INTO cmzcountrycode (code, country) VALUES
  ('60', 'Malaysia'), ('65', 'Singapore'), ('62', 'Indonesia'), ('66', 'Thailand'), ('86', 'China');

-- The rights of the users: CheckAuthority(user ID, right).
CREATE TABLE IF NOT EXISTS userrights (
  userid VARCHAR(50) NOT NULL,
  accessright VARCHAR(50) NOT NULL,
  PRIMARY KEY (userid, accessright)
);

INSERT IGNORE INTO userrights (userid, accessright) VALUES ('admin', 'SMS_PHONEBOOK_EDIT');

-- The running number of the recipient ids: getRunNum.
CREATE SEQUENCE IF NOT EXISTS recipientseq START WITH 1;

CREATE USER IF NOT EXISTS 'tpsms'@'localhost' IDENTIFIED BY 'tpsms';
CREATE USER IF NOT EXISTS 'tpsms'@'127.0.0.1' IDENTIFIED BY 'tpsms';
GRANT ALL ON tpsms.* TO 'tpsms'@'localhost';
GRANT ALL ON tpsms.* TO 'tpsms'@'127.0.0.1';
