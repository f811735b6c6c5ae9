-- The stand-in's master database: its SQL logins (README.md names the administrator's).
CREATE TABLE syslogins(name varchar(128) PRIMARY KEY COLLATE NOCASE, password varchar(128));
INSERT INTO syslogins VALUES ('admin', 'PowerPanels1');
