-- Schema of the Xperia Update Checker database (MySQL dialect): every table and column the program reads or writes.
CREATE TABLE xperiasettings (settingname VARCHAR(64) NOT NULL, setting VARCHAR(255));
CREATE TABLE xperiadevice (ID INT AUTO_INCREMENT PRIMARY KEY, device VARCHAR(32) NOT NULL, fullname VARCHAR(128));
CREATE TABLE xperiaurl (ID INT AUTO_INCREMENT PRIMARY KEY, url VARCHAR(512) NOT NULL, useradded TINYINT NOT NULL DEFAULT 0);
CREATE TABLE xperiacountry (ID INT AUTO_INCREMENT PRIMARY KEY, country VARCHAR(128) NOT NULL);
CREATE TABLE xperiabranding (ID INT AUTO_INCREMENT PRIMARY KEY, branding VARCHAR(128) NOT NULL);
CREATE TABLE xperiadata (ID INT AUTO_INCREMENT PRIMARY KEY, device INT NOT NULL, country INT NOT NULL, branding INT NOT NULL,
  custnr VARCHAR(32) NOT NULL, url INT NOT NULL, active TINYINT NOT NULL DEFAULT 1, lastcheck DATETIME NULL,
  lastversion VARCHAR(64), custbuild VARCHAR(64), lasterror DATETIME NULL, useradded TINYINT NOT NULL DEFAULT 0);
CREATE TABLE xperiafirmware (ID INT AUTO_INCREMENT PRIMARY KEY, device VARCHAR(32) NOT NULL, version VARCHAR(64), link VARCHAR(512),
  description VARCHAR(255), useradded TINYINT NOT NULL DEFAULT 0, dateadded DATETIME, nick VARCHAR(64), reported INT NOT NULL DEFAULT 0);
CREATE TABLE xperiadatafiles (device VARCHAR(32) NOT NULL, datafile VARCHAR(512), date DATE, active TINYINT NOT NULL DEFAULT 1, todelete TINYINT NOT NULL DEFAULT 0);
CREATE TABLE xperiacheckerupdates (version VARCHAR(32), whatsnew TEXT, link VARCHAR(512), active TINYINT NOT NULL DEFAULT 1, forceupdate TINYINT NOT NULL DEFAULT 0);
CREATE TABLE xperiacredits (name VARCHAR(128), forwhat VARCHAR(255), bold TINYINT NOT NULL DEFAULT 0);
CREATE TABLE xperiastartuptips (ID INT AUTO_INCREMENT PRIMARY KEY, tip TEXT, active TINYINT NOT NULL DEFAULT 1);
CREATE TABLE xperiastatistik (date DATE, time TIME, device VARCHAR(32), version VARCHAR(32), partialscan INT, os VARCHAR(255));
CREATE TABLE xperiaxdalink (device INT NOT NULL, link VARCHAR(512));
CREATE TABLE xperialinks (linkname VARCHAR(128), linkurl VARCHAR(512));
CREATE TABLE xperiafeedback (name VARCHAR(128), feedback TEXT, date DATETIME, reply VARCHAR(255));
