-- Stand-in for the database setup script of the bundle, run by Setup.
CREATE DATABASE IF NOT EXISTS obvarix100;
USE obvarix100;
CREATE TABLE IF NOT EXISTS settings (name VARCHAR(64) PRIMARY KEY, value VARCHAR(255));
GRANT ALL ON obvarix100.* TO 'obvarix'@'localhost' IDENTIFIED BY '$obvarixpassword$';
