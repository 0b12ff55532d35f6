-- Stand-in for the SmarTeam vault database: the schema of the SmarTeam stand-in (stubs/SmarTeam).
-- Loaded first by setup.sh (every stubs/SmarTeam/*.sql in name order); reloading starts afresh.
-- Classes are rows of SM_CLASSES; the objects of a class are rows of its table (OBJECT_ID,
-- CLASS_ID and the class's attributes as columns); a link class's table also holds OBJECT_ID1,
-- CLASS_ID1, OBJECT_ID2, CLASS_ID2; a lookup class's table holds UNIQUE_NAME, DISPLAY_NAME, IS_DEFAULT.
DROP DATABASE IF EXISTS smarteam;
CREATE DATABASE smarteam CHARACTER SET utf8mb4 COLLATE utf8mb4_general_ci;

CREATE USER IF NOT EXISTS 'smteam'@'localhost' IDENTIFIED BY 'smteam';
CREATE USER IF NOT EXISTS 'smteam'@'127.0.0.1' IDENTIFIED BY 'smteam';
ALTER USER 'smteam'@'localhost' IDENTIFIED BY 'smteam';
ALTER USER 'smteam'@'127.0.0.1' IDENTIFIED BY 'smteam';
GRANT ALL PRIVILEGES ON smarteam.* TO 'smteam'@'localhost';
GRANT ALL PRIVILEGES ON smarteam.* TO 'smteam'@'127.0.0.1';

USE smarteam;

-- CLASS_TYPE: 0 object class, 1 link class, 2 lookup class.
-- SUPER_CLASS_ID: the class whose table holds the rows (a superclass names itself).
CREATE TABLE SM_CLASSES (
  CLASS_ID SMALLINT NOT NULL PRIMARY KEY,
  CLASS_NAME VARCHAR(80) NOT NULL UNIQUE,
  TABLE_NAME VARCHAR(64) NOT NULL,
  SUPER_CLASS_ID SMALLINT NOT NULL,
  CLASS_TYPE SMALLINT NOT NULL DEFAULT 0
);

-- The attributes of a class (a subclass also has those of its superclass).
-- REFERENCED_CLASS_ID: the lookup class of a reference attribute, else -1.
CREATE TABLE SM_ATTRIBUTES (
  CLASS_ID SMALLINT NOT NULL,
  ATTR_NAME VARCHAR(64) NOT NULL,
  EXTERNAL_NAME VARCHAR(80) NOT NULL,
  DATA_TYPE SMALLINT NOT NULL DEFAULT 0,
  REFERENCED_CLASS_ID SMALLINT NOT NULL DEFAULT -1,
  ATTR_ORDER SMALLINT NOT NULL DEFAULT 0,
  PRIMARY KEY (CLASS_ID, ATTR_NAME)
);

CREATE TABLE SM_SEQUENCES (
  SEQ_NAME VARCHAR(80) NOT NULL PRIMARY KEY,
  CURRENT_VALUE BIGINT NOT NULL DEFAULT 0,
  INCREMENT_BY INT NOT NULL DEFAULT 1
);

-- Configuration values by path, e.g. '$Admin\System Font\FontName'.
CREATE TABLE SM_CONFIG (
  CONFIG_PATH VARCHAR(255) NOT NULL PRIMARY KEY,
  CONFIG_VALUE VARCHAR(1000)
);

CREATE TABLE SM_NLS_MESSAGES (
  LANGUAGE_ID VARCHAR(20) NOT NULL,
  NAMESPACE VARCHAR(200) NOT NULL,
  MESSAGE_ID VARCHAR(200) NOT NULL,
  APPENDIX VARCHAR(50) NOT NULL DEFAULT '',
  NLS_VERSION VARCHAR(10) NOT NULL DEFAULT '1.0',
  MESSAGE_TEXT VARCHAR(2000) NOT NULL,
  PRIMARY KEY (LANGUAGE_ID, NAMESPACE, MESSAGE_ID, APPENDIX, NLS_VERSION)
);

-- The users: the table of the class "Users" (USER_PASSWORD holds SHA2(password, 256)).
CREATE TABLE SM_USERS (
  OBJECT_ID INT NOT NULL PRIMARY KEY,
  CLASS_ID SMALLINT NOT NULL,
  LOGIN VARCHAR(64) NOT NULL UNIQUE,
  USER_PASSWORD CHAR(64) NOT NULL,
  FIRST_NAME VARCHAR(80),
  LAST_NAME VARCHAR(80),
  USER_EMAIL VARCHAR(200),
  DEFAULT_LANGUAGE VARCHAR(20)
);
INSERT INTO SM_CLASSES VALUES (1, 'Users', 'SM_USERS', 1, 0);
INSERT INTO SM_ATTRIBUTES (CLASS_ID, ATTR_NAME, EXTERNAL_NAME, ATTR_ORDER) VALUES
  (1, 'OBJECT_ID', 'Object Id', 1), (1, 'CLASS_ID', 'Class Id', 2), (1, 'LOGIN', 'Login', 3),
  (1, 'FIRST_NAME', 'First Name', 4), (1, 'LAST_NAME', 'Last Name', 5),
  (1, 'USER_EMAIL', 'E-mail', 6), (1, 'DEFAULT_LANGUAGE', 'Default Language', 7);
