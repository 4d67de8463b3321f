-- Schema of the Magister directory database (MariaDB / MySQL). The server runs with an empty
-- sql_mode: the program's INSERTs put '' into auto-increment ids.
CREATE DATABASE IF NOT EXISTS magister CHARACTER SET utf8mb4;
USE magister;

CREATE TABLE IF NOT EXISTS data (
  id INT AUTO_INCREMENT PRIMARY KEY,
  nom VARCHAR(255) NOT NULL DEFAULT '',
  adresse VARCHAR(255) NOT NULL DEFAULT '',
  cp VARCHAR(10) NOT NULL DEFAULT '',
  ville VARCHAR(100) NOT NULL DEFAULT '',
  tel VARCHAR(20) NOT NULL DEFAULT '',
  fax VARCHAR(20) NOT NULL DEFAULT '',
  mobile VARCHAR(20) NOT NULL DEFAULT '',
  mail VARCHAR(255) NOT NULL DEFAULT '',
  url VARCHAR(255) NOT NULL DEFAULT '',
  cat VARCHAR(255) NOT NULL DEFAULT '',
  date DATE NULL,
  KEY (cat), KEY (cp), KEY (tel)
);

-- Legal data joined on the phone number (chkdataf).
CREATE TABLE IF NOT EXISTS siren (
  id INT AUTO_INCREMENT PRIMARY KEY,
  tel VARCHAR(20) NOT NULL DEFAULT '',
  siren VARCHAR(20) NOT NULL DEFAULT '',
  naf VARCHAR(10) NOT NULL DEFAULT '',
  immat VARCHAR(20) NOT NULL DEFAULT '',
  forme VARCHAR(50) NOT NULL DEFAULT '',
  capital VARCHAR(20) NOT NULL DEFAULT '',
  dirigeant VARCHAR(255) NOT NULL DEFAULT '',
  ca VARCHAR(20) NOT NULL DEFAULT '',
  resultat VARCHAR(20) NOT NULL DEFAULT '',
  effectifs VARCHAR(20) NOT NULL DEFAULT '',
  KEY (tel)
);

CREATE TABLE IF NOT EXISTS cat (
  id INT AUTO_INCREMENT PRIMARY KEY,
  libelle VARCHAR(255) NOT NULL DEFAULT ''
);

-- Licences, read by position in controle: 1 locked ("0"/"1"), 2 maintenance date, 12 cpu.
-- It holds no key: every key typed is refused.
CREATE TABLE IF NOT EXISTS magister (
  id INT AUTO_INCREMENT PRIMARY KEY,
  locked CHAR(1) NOT NULL DEFAULT '0',
  maintenance DATE NULL,
  item VARCHAR(20) NOT NULL DEFAULT '',
  auth VARCHAR(64) NOT NULL DEFAULT '',
  version VARCHAR(20) NOT NULL DEFAULT '',
  acces INT NOT NULL DEFAULT 0,
  dateder DATETIME NULL,
  syst VARCHAR(255) NOT NULL DEFAULT '',
  bit VARCHAR(4) NOT NULL DEFAULT '',
  compteur INT NOT NULL DEFAULT 0,
  client VARCHAR(255) NOT NULL DEFAULT '',
  cpu VARCHAR(64) NOT NULL DEFAULT ''
);

CREATE TABLE IF NOT EXISTS messages (
  id INT AUTO_INCREMENT PRIMARY KEY,
  logiciel VARCHAR(50) NOT NULL DEFAULT '',
  message TEXT NOT NULL
);

CREATE TABLE IF NOT EXISTS errors (
  id INT AUTO_INCREMENT PRIMARY KEY,
  jour DATETIME NULL,
  auth VARCHAR(64) NOT NULL DEFAULT '',
  proc VARCHAR(100) NOT NULL DEFAULT '',
  message TEXT NOT NULL,
  verlog VARCHAR(50) NOT NULL DEFAULT '',
  verwin VARCHAR(255) NOT NULL DEFAULT ''
);

CREATE TABLE IF NOT EXISTS actions (
  id INT AUTO_INCREMENT PRIMARY KEY,
  log VARCHAR(50) NOT NULL DEFAULT '',
  cle VARCHAR(64) NOT NULL DEFAULT '',
  action VARCHAR(50) NOT NULL DEFAULT '',
  date DATETIME NULL
);

-- Counters shown at start (comptage reads the row with id 1).
CREATE TABLE IF NOT EXISTS stats (
  id INT PRIMARY KEY,
  total INT NOT NULL DEFAULT 0,
  mails INT NOT NULL DEFAULT 0,
  semaine INT NOT NULL DEFAULT 0,
  jour INT NOT NULL DEFAULT 0
);
INSERT IGNORE INTO stats (id, total, mails, semaine, jour) VALUES (1, 0, 0, 0, 0);

CREATE TABLE IF NOT EXISTS gps (
  id INT AUTO_INCREMENT PRIMARY KEY,
  rue VARCHAR(255) NOT NULL DEFAULT '',
  ville VARCHAR(100) NOT NULL DEFAULT '',
  lat VARCHAR(20) NOT NULL DEFAULT '',
  longit VARCHAR(20) NOT NULL DEFAULT '',
  UNIQUE KEY (rue, ville)
);

-- E-mails collected from the websites (butiner).
CREATE TABLE IF NOT EXISTS sirene_coord (
  id INT AUTO_INCREMENT PRIMARY KEY,
  siren VARCHAR(9) NULL,
  nic VARCHAR(5) NULL,
  tel VARCHAR(20) NOT NULL DEFAULT '',
  fax VARCHAR(20) NOT NULL DEFAULT '',
  mobile VARCHAR(20) NOT NULL DEFAULT '',
  email VARCHAR(255) NOT NULL DEFAULT '',
  url VARCHAR(255) NOT NULL DEFAULT '',
  date_maj DATETIME NULL,
  UNIQUE KEY (siren, nic),
  UNIQUE KEY (tel)
);

CREATE TABLE IF NOT EXISTS telsmails (
  id INT AUTO_INCREMENT PRIMARY KEY,
  tel VARCHAR(20) NOT NULL DEFAULT '',
  site VARCHAR(255) NOT NULL DEFAULT '',
  email VARCHAR(255) NOT NULL DEFAULT '',
  UNIQUE KEY (tel)
);

CREATE USER IF NOT EXISTS 'magister'@'localhost' IDENTIFIED BY 'magister';
CREATE USER IF NOT EXISTS 'magister'@'127.0.0.1' IDENTIFIED BY 'magister';
GRANT ALL ON magister.* TO 'magister'@'localhost';
GRANT ALL ON magister.* TO 'magister'@'127.0.0.1';
