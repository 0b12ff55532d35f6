-- Stand-in for a SmarTeam project-management vault: projects, tasks, task users, project roles and
-- the settings that 005 (SmartProjectNotify) reads (stubs/SmarTeam; loaded by setup.sh after
-- 20_users.sql). Task dates are kept as days from today, so "today" stays today.
USE smarteam;

INSERT INTO SM_CLASSES (CLASS_ID, CLASS_NAME, TABLE_NAME, SUPER_CLASS_ID, CLASS_TYPE) VALUES
  (101, 'Project Items', 'PMS_ITEMS', 101, 0),
  (102, 'Tasks', 'PMS_ITEMS', 101, 0),
  (103, 'Milestones', 'PMS_ITEMS', 101, 0),
  (110, 'PM Projects', 'PMS_PROJECTS', 110, 0),
  (111, 'Project Leaves', 'PMS_PROJECTS', 110, 0),
  (120, 'Project Users', 'PMS_PRJ_USERS', 120, 1),
  (130, 'Project Roles', 'PMS_ROLES', 130, 2);

INSERT INTO SM_ATTRIBUTES (CLASS_ID, ATTR_NAME, EXTERNAL_NAME, DATA_TYPE, REFERENCED_CLASS_ID, ATTR_ORDER) VALUES
  (101, 'OBJECT_ID', 'Object Id', 1, -1, 1), (101, 'CLASS_ID', 'Class Id', 1, -1, 2),
  (101, 'CN_PROJECT_ID', 'Project', 1, -1, 3), (101, 'TASK_NAME', 'Name', 0, -1, 4),
  (101, 'CN_PLAN_START', 'Planned Start', 0, -1, 5), (101, 'CN_PLAN_END', 'Planned End', 0, -1, 6),
  (101, 'CN_RESULT_END', 'Actual End', 0, -1, 7), (101, 'CN_PROGRESS', 'Progress', 1, -1, 8),
  (110, 'OBJECT_ID', 'Object Id', 1, -1, 1), (110, 'CLASS_ID', 'Class Id', 1, -1, 2),
  (110, 'PRJ_NUMBER', 'Project No', 0, -1, 3), (110, 'PRJ_TITLE', 'Project Name', 0, -1, 4),
  (120, 'OBJECT_ID', 'Object Id', 1, -1, 1), (120, 'CLASS_ID', 'Class Id', 1, -1, 2),
  (120, 'CN_LINK_TYPE', 'Role', 4, 130, 3),
  (130, 'UNIQUE_NAME', 'Name', 0, -1, 1), (130, 'DISPLAY_NAME', 'Display Name', 0, -1, 2);

-- Names, roles and settings of the project management.
INSERT INTO SM_CONFIG (CONFIG_PATH, CONFIG_VALUE) VALUES
  ('$PMS\\Real Names\\TASK_CLASS', 'Tasks'),
  ('$PMS\\Real Names\\PRJ_CLASS', 'PM Projects'),
  ('$PMS\\Real Names\\PRJ_LEAF_CLASS', 'Project Leaves'),
  ('$PMS\\Real Names\\USR_PRJ_REL', 'Project Users'),
  ('$PMS\\Real Names\\PRJ_ID', 'PRJ_NUMBER'),
  ('$PMS\\Real Names\\PRJ_NAME', 'PRJ_TITLE'),
  ('$PMS\\Real Names\\PMS_NAME', 'TASK_NAME'),
  ('$PMS\\Class Names\\PrjUserRel', 'Project Users'),
  ('$PMS\\User Roles\\PM', 'PRJ_MANAGER'),
  ('$PMS\\SmarTeamServer', 'localhost'),
  ('$PMS\\MailServer', '127.0.0.1'),
  ('$PMS\\MailServerPort', '2525');

-- Task users and project managers (class 1 "Users").
INSERT INTO SM_USERS (OBJECT_ID, CLASS_ID, LOGIN, USER_PASSWORD, FIRST_NAME, LAST_NAME, USER_EMAIL, DEFAULT_LANGUAGE) VALUES
  (1011, 1, 'alice', SHA2('alice', 256), 'Alice', 'Archer', 'alice@localhost', 'en-US'),
  (1012, 1, 'bob', SHA2('bob', 256), 'Bob', 'Baker', 'bob@localhost', 'en-US'),
  (1013, 1, 'carol', SHA2('carol', 256), 'Carol', 'Cooper', 'carol@localhost', 'en-US'),
  (1014, 1, 'dave', SHA2('dave', 256), 'Dave', 'Dyer', 'dave@localhost', 'en-US');

CREATE TABLE PMS_PROJECTS (
  OBJECT_ID INT NOT NULL PRIMARY KEY,
  CLASS_ID SMALLINT NOT NULL,
  PRJ_NUMBER VARCHAR(40),
  PRJ_TITLE VARCHAR(200)
);
INSERT INTO PMS_PROJECTS VALUES
  (2001, 111, 'PRJ-001', 'Website Relaunch'),
  (2002, 111, 'PRJ-002', 'Plant Upgrade');

-- The tasks with their plan in days (and times) from today; PMS_ITEMS shows them dated.
CREATE TABLE PMS_ITEMS_PLAN (
  OBJECT_ID INT NOT NULL PRIMARY KEY,
  CLASS_ID SMALLINT NOT NULL,
  CN_PROJECT_ID INT NOT NULL,
  TASK_NAME VARCHAR(200),
  START_DAY INT NOT NULL, START_TIME TIME NOT NULL,
  END_DAY INT NOT NULL, END_TIME TIME NOT NULL,
  RESULT_END_DAY INT NULL,
  CN_PROGRESS INT NOT NULL
);
CREATE VIEW PMS_ITEMS AS
  SELECT OBJECT_ID, CLASS_ID, CN_PROJECT_ID, TASK_NAME,
         TIMESTAMP(CURDATE() + INTERVAL START_DAY DAY, START_TIME) AS CN_PLAN_START,
         TIMESTAMP(CURDATE() + INTERVAL END_DAY DAY, END_TIME) AS CN_PLAN_END,
         TIMESTAMP(CURDATE() + INTERVAL RESULT_END_DAY DAY, '17:00:00') AS CN_RESULT_END,
         CN_PROGRESS
  FROM PMS_ITEMS_PLAN;
INSERT INTO PMS_ITEMS_PLAN VALUES
  (3001, 102, 2001, 'Write specification', 0, '09:00', 5, '17:00', NULL, 0),
  (3002, 102, 2002, 'Order parts', 0, '14:00', 3, '17:00', NULL, 10),
  (3003, 102, 2001, 'Review design', 0, '08:00', 2, '17:00', NULL, 0),
  (3004, 102, 2001, 'Build prototype', -10, '09:00', -2, '17:00', NULL, 60),
  (3005, 102, 2002, 'Install machines', -8, '09:00', -1, '17:00', -1, 100),
  (3006, 102, 2002, 'Train staff', -6, '09:00', -3, '17:00', NULL, 30),
  (3007, 102, 2001, 'Test prototype', -5, '09:00', -1, '12:00', NULL, 100),
  (3008, 103, 2001, 'Prototype approved', -1, '09:00', -1, '10:00', NULL, 0);

CREATE TABLE PMS_TASKUSER (
  CN_TASK_ID INT NOT NULL,
  CN_RELUSER_ID INT NOT NULL,
  PRIMARY KEY (CN_TASK_ID, CN_RELUSER_ID)
);
INSERT INTO PMS_TASKUSER VALUES
  (3001, 1011), (3002, 1011), (3003, 1012), (3004, 1012), (3005, 1011), (3007, 1011), (3008, 1012);

CREATE TABLE PMS_ROLES (
  OBJECT_ID INT NOT NULL PRIMARY KEY,
  CLASS_ID SMALLINT NOT NULL,
  UNIQUE_NAME VARCHAR(80) NOT NULL,
  DISPLAY_NAME VARCHAR(80),
  IS_DEFAULT SMALLINT NOT NULL DEFAULT 0
);
INSERT INTO PMS_ROLES VALUES
  (1, 130, 'PRJ_MEMBER', 'Member', 1),
  (2, 130, 'PRJ_MANAGER', 'Project Manager', 0);

-- Users on projects: the project leaf may be on either end of the link.
CREATE TABLE PMS_PRJ_USERS (
  OBJECT_ID INT NOT NULL PRIMARY KEY,
  CLASS_ID SMALLINT NOT NULL,
  OBJECT_ID1 INT NOT NULL, CLASS_ID1 SMALLINT NOT NULL,
  OBJECT_ID2 INT NOT NULL, CLASS_ID2 SMALLINT NOT NULL,
  CN_LINK_TYPE INT NOT NULL
);
INSERT INTO PMS_PRJ_USERS VALUES
  (5001, 120, 2001, 111, 1013, 1, 2),
  (5002, 120, 1014, 1, 2002, 111, 2),
  (5003, 120, 2001, 111, 1011, 1, 1);
