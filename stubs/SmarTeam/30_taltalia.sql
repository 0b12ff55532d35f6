-- Stand-in for a SmarTeam requirements vault: the object model and sample data that 003
-- (TALTALIA) works on (stubs/SmarTeam; loaded by setup.sh after the schema and the users).
-- A superclass's objects are rows of its table; each leaf class's table name is a view of the
-- rows of that class (so that a table name names one class). Object ids are unique within a
-- superclass.
USE smarteam;

-- How the object model's extra facts are kept:
-- SM_CLASS_DETAILS: a class's default hierarchical link class and icons.
-- SM_ATTRIBUTE_DETAILS: an attribute's default value, whether it is in the primary identifier,
--   and the sequence (SM_SEQUENCES) that numbers it.
-- SM_LINK_RULES: which classes a link class joins (CLASS_ID1 is the parent / source side).
CREATE TABLE SM_CLASS_DETAILS (
  CLASS_ID SMALLINT NOT NULL PRIMARY KEY,
  DEFAULT_HIER_CLASS_ID SMALLINT NOT NULL DEFAULT -1,
  NORMAL_ICON VARCHAR(80),
  CHANGED_ICON VARCHAR(80),
  DISPLAYED_ICON VARCHAR(80)
);
CREATE TABLE SM_ATTRIBUTE_DETAILS (
  CLASS_ID SMALLINT NOT NULL,
  ATTR_NAME VARCHAR(64) NOT NULL,
  DEFAULT_VALUE VARCHAR(200),
  IN_PRIMARY_ID SMALLINT NOT NULL DEFAULT 0,
  SEQ_NAME VARCHAR(80),
  PRIMARY KEY (CLASS_ID, ATTR_NAME)
);
CREATE TABLE SM_LINK_RULES (
  LINK_CLASS_ID SMALLINT NOT NULL,
  CLASS_ID1 SMALLINT NOT NULL,
  CLASS_ID2 SMALLINT NOT NULL,
  PRIMARY KEY (LINK_CLASS_ID, CLASS_ID1, CLASS_ID2)
);

-- Classes. CLASS_TYPE: 0 object, 1 link, 2 lookup, 3 lookup of states (ClassTypeEnum smclState).
INSERT INTO SM_CLASSES (CLASS_ID, CLASS_NAME, TABLE_NAME, SUPER_CLASS_ID, CLASS_TYPE) VALUES
  (300, 'State', 'TN_STATE', 300, 3),
  (301, 'Projects', 'TN_PROJECT', 301, 0),
  (310, 'Requirements', 'TN_REQUIREMENTS', 310, 0),
  (311, 'Primary Requirement', 'TN_PRIMARY_REQUIREMENT', 310, 0),
  (312, 'Derived Requirement', 'TN_DERIVED_REQUIREMENT', 310, 0),
  (320, 'Requirements Containers', 'TN_REQ_CONTAINERS', 320, 0),
  (321, 'Requirements Module', 'TN_REQUIREMENTS_MODULE', 320, 0),
  (322, 'Requirements Chapter', 'TN_REQUIREMENTS_CHAPTER', 320, 0),
  (323, 'Requirements Folder', 'TN_REQUIREMENTS_FOLDER', 320, 0),
  (324, 'Requirements Information', 'TN_REQUIREMENTS_INFORMATION', 320, 0),
  (325, 'Capture Module', 'TN_CAPTURE_MODULE', 320, 0),
  (330, 'Requirements Tree', 'TN_REQUIREMENTS_TREE', 330, 1),
  (331, 'Requirements Requirements Relati', 'TN_REQ_REQ_RELATION', 331, 1),
  (332, 'Requirements Projects', 'TN_LINK_00055', 332, 1);

-- DATA_TYPE: 0 text, 1 integer, 4 reference to a lookup class, 5 memo (long text).
INSERT INTO SM_ATTRIBUTES (CLASS_ID, ATTR_NAME, EXTERNAL_NAME, DATA_TYPE, REFERENCED_CLASS_ID, ATTR_ORDER) VALUES
  (300, 'OBJECT_ID', 'Object Id', 1, -1, 1), (300, 'CLASS_ID', 'Class Id', 1, -1, 2),
  (300, 'UNIQUE_NAME', 'Name', 0, -1, 3), (300, 'DISPLAY_NAME', 'Display Name', 0, -1, 4),
  (300, 'IS_DEFAULT', 'Default', 1, -1, 5), (300, 'TDM_IMAGE', 'Image', 0, -1, 6),
  (301, 'OBJECT_ID', 'Object Id', 1, -1, 1), (301, 'CLASS_ID', 'Class Id', 1, -1, 2),
  (301, 'TDM_ID', 'Project Id', 0, -1, 3), (301, 'TDM_DESCRIPTION', 'Project Name', 0, -1, 4),
  (310, 'OBJECT_ID', 'Object Id', 1, -1, 1), (310, 'CLASS_ID', 'Class Id', 1, -1, 2),
  (310, 'TDM_ID', 'Requirement Id', 0, -1, 3), (310, 'TDM_DESCRIPTION', 'Description', 0, -1, 4),
  (310, 'STATE', 'State', 4, 300, 5), (310, 'TDMX_REQUIREMENT', 'Requirement', 5, -1, 6),
  (310, 'CSE_RIF_PRIMARY_KEY', 'RIF Primary Key', 0, -1, 7),
  (320, 'OBJECT_ID', 'Object Id', 1, -1, 1), (320, 'CLASS_ID', 'Class Id', 1, -1, 2),
  (320, 'TDM_ID', 'Id', 0, -1, 3), (320, 'TDM_DESCRIPTION', 'Description', 0, -1, 4),
  (320, 'STATE', 'State', 4, 300, 5);
INSERT INTO SM_ATTRIBUTES (CLASS_ID, ATTR_NAME, EXTERNAL_NAME, DATA_TYPE, REFERENCED_CLASS_ID, ATTR_ORDER)
  SELECT C.CLASS_ID, A.ATTR_NAME, A.EXTERNAL_NAME, A.DATA_TYPE, -1, A.ATTR_ORDER
  FROM SM_CLASSES C, (SELECT 'OBJECT_ID' ATTR_NAME, 'Object Id' EXTERNAL_NAME, 1 DATA_TYPE, 1 ATTR_ORDER FROM DUAL
    UNION ALL SELECT 'CLASS_ID', 'Class Id', 1, 2 FROM DUAL
    UNION ALL SELECT 'OBJECT_ID1', 'Object Id 1', 1, 3 FROM DUAL UNION ALL SELECT 'CLASS_ID1', 'Class Id 1', 1, 4 FROM DUAL
    UNION ALL SELECT 'OBJECT_ID2', 'Object Id 2', 1, 5 FROM DUAL UNION ALL SELECT 'CLASS_ID2', 'Class Id 2', 1, 6 FROM DUAL) A
  WHERE C.CLASS_ID IN (330, 331, 332);

INSERT INTO SM_SEQUENCES (SEQ_NAME, CURRENT_VALUE, INCREMENT_BY) VALUES
  ('REQUIREMENT_ID', 100, 1), ('CONTAINER_ID', 100, 1);

INSERT INTO SM_ATTRIBUTE_DETAILS (CLASS_ID, ATTR_NAME, DEFAULT_VALUE, IN_PRIMARY_ID, SEQ_NAME) VALUES
  (301, 'TDM_ID', NULL, 1, NULL),
  (310, 'TDM_ID', NULL, 1, 'REQUIREMENT_ID'), (310, 'STATE', '1', 0, NULL),
  (320, 'TDM_ID', NULL, 1, 'CONTAINER_ID'), (320, 'STATE', '1', 0, NULL);

INSERT INTO SM_CLASS_DETAILS (CLASS_ID, DEFAULT_HIER_CLASS_ID, NORMAL_ICON, CHANGED_ICON, DISPLAYED_ICON) VALUES
  (301, 330, 'Project.ico', 'Project.ico', 'Project.ico'),
  (311, 330, 'Primary Requirement.ico', 'Primary Requirement Changed.ico', 'Primary Requirement.ico'),
  (312, 330, 'Derived Requirement.ico', 'Derived Requirement Changed.ico', 'Derived Requirement.ico'),
  (321, 330, 'Requirements Module.ico', 'Requirements Module.ico', 'Requirements Module.ico'),
  (322, 330, 'Requirements Chapter.ico', 'Requirements Chapter.ico', 'Requirements Chapter.ico'),
  (323, 330, 'Requirements Folder.ico', 'Requirements Folder.ico', 'Requirements Folder.ico'),
  (324, 330, 'Requirements Information.ico', 'Requirements Information.ico', 'Requirements Information.ico'),
  (325, 330, 'Capture Module.ico', 'Capture Module.ico', 'Capture Module.ico');

-- Containers hold containers and requirements; requirements hold nothing. Requirements derive
-- from requirements; capture modules and modules belong to projects.
INSERT INTO SM_LINK_RULES (LINK_CLASS_ID, CLASS_ID1, CLASS_ID2) VALUES
  (330, 321, 322), (330, 321, 323), (330, 321, 324), (330, 322, 322), (330, 323, 323),
  (330, 321, 311), (330, 321, 312), (330, 322, 311), (330, 322, 312), (330, 323, 311),
  (330, 323, 312), (330, 324, 311), (330, 324, 312), (330, 325, 311), (330, 325, 312),
  (331, 311, 312), (331, 312, 312),
  (332, 325, 301), (332, 321, 301), (332, 311, 301), (332, 312, 301);

-- Tables: lookups, projects, requirements, containers and links.
CREATE TABLE TN_STATE (
  OBJECT_ID INT NOT NULL PRIMARY KEY, CLASS_ID SMALLINT NOT NULL,
  UNIQUE_NAME VARCHAR(80) NOT NULL, DISPLAY_NAME VARCHAR(80), IS_DEFAULT SMALLINT NOT NULL DEFAULT 0,
  TDM_IMAGE VARCHAR(80)
);
INSERT INTO TN_STATE VALUES
  (1, 300, 'New', 'New', 1, 'ST New.ico'),
  (2, 300, 'Checked Out', 'Checked Out', 0, 'ST Checked Out.ico'),
  (3, 300, 'Checked In', 'Checked In', 0, 'ST Checked In.ico'),
  (4, 300, 'Released', 'Released', 0, 'ST Released.ico');

CREATE TABLE TN_PROJECT (
  OBJECT_ID INT NOT NULL PRIMARY KEY, CLASS_ID SMALLINT NOT NULL,
  TDM_ID VARCHAR(40), TDM_DESCRIPTION VARCHAR(200)
);
INSERT INTO TN_PROJECT VALUES (1, 301, 'PRJ-001', 'Brake Controller');

CREATE TABLE TN_REQUIREMENTS (
  OBJECT_ID INT NOT NULL PRIMARY KEY, CLASS_ID SMALLINT NOT NULL,
  TDM_ID VARCHAR(40), TDM_DESCRIPTION VARCHAR(200), STATE INT,
  TDMX_REQUIREMENT TEXT, CSE_RIF_PRIMARY_KEY VARCHAR(100)
);
CREATE VIEW TN_PRIMARY_REQUIREMENT AS SELECT * FROM TN_REQUIREMENTS WHERE CLASS_ID = 311;
CREATE VIEW TN_DERIVED_REQUIREMENT AS SELECT * FROM TN_REQUIREMENTS WHERE CLASS_ID = 312;

CREATE TABLE TN_REQ_CONTAINERS (
  OBJECT_ID INT NOT NULL PRIMARY KEY, CLASS_ID SMALLINT NOT NULL,
  TDM_ID VARCHAR(40), TDM_DESCRIPTION VARCHAR(200), STATE INT
);
CREATE VIEW TN_REQUIREMENTS_MODULE AS SELECT * FROM TN_REQ_CONTAINERS WHERE CLASS_ID = 321;
CREATE VIEW TN_REQUIREMENTS_CHAPTER AS SELECT * FROM TN_REQ_CONTAINERS WHERE CLASS_ID = 322;
CREATE VIEW TN_REQUIREMENTS_FOLDER AS SELECT * FROM TN_REQ_CONTAINERS WHERE CLASS_ID = 323;
CREATE VIEW TN_REQUIREMENTS_INFORMATION AS SELECT * FROM TN_REQ_CONTAINERS WHERE CLASS_ID = 324;
CREATE VIEW TN_CAPTURE_MODULE AS SELECT * FROM TN_REQ_CONTAINERS WHERE CLASS_ID = 325;

CREATE TABLE TN_REQUIREMENTS_TREE (
  OBJECT_ID INT NOT NULL PRIMARY KEY, CLASS_ID SMALLINT NOT NULL,
  OBJECT_ID1 INT NOT NULL, CLASS_ID1 SMALLINT NOT NULL, OBJECT_ID2 INT NOT NULL, CLASS_ID2 SMALLINT NOT NULL
);
CREATE TABLE TN_REQ_REQ_RELATION LIKE TN_REQUIREMENTS_TREE;
CREATE TABLE TN_LINK_00055 LIKE TN_REQUIREMENTS_TREE;

-- Sample data: two modules of the project, chapters, requirements and their derivations.
INSERT INTO TN_REQ_CONTAINERS VALUES
  (1, 321, 'RM-001', 'System Requirements', 1),
  (2, 322, 'CH-001', 'Braking', 1),
  (3, 322, 'CH-002', 'Diagnostics', 1),
  (4, 321, 'RM-002', 'Software Requirements', 1),
  (5, 322, 'CH-003', 'Control Software', 1),
  (6, 321, 'RM-003', 'Deep Derivations', 1);

INSERT INTO TN_REQUIREMENTS VALUES
  (1, 311, 'REQ-001', 'The brake shall stop the vehicle within 40 m at 100 km/h', 3,
   '<div xmlns="http://www.w3.org/1999/xhtml"><p>Stopping distance at 100 km/h: at most 40 m.</p><p>On a dry road.</p></div>', 'RIF-REQ-001'),
  (2, 311, 'REQ-002', 'The brake shall work without power assistance', 1,
   '<div xmlns="http://www.w3.org/1999/xhtml"><p>Braking stays possible when the booster fails.</p></div>', 'RIF-REQ-002'),
  (3, 311, 'REQ-003', 'Faults shall be logged', 2,
   '<div xmlns="http://www.w3.org/1999/xhtml"><p>Every fault code is stored with its time.</p></div>', 'RIF-REQ-003'),
  (4, 312, 'DRQ-001', 'The controller shall compute the brake pressure every 10 ms', 1,
   '<div xmlns="http://www.w3.org/1999/xhtml"><p>Cycle time 10 ms.</p></div>', 'RIF-DRQ-001'),
  (5, 312, 'DRQ-002', 'The controller shall detect a booster failure', 1,
   '<div xmlns="http://www.w3.org/1999/xhtml"><p>Booster pressure below 0.2 bar.</p></div>', 'RIF-DRQ-002'),
  (6, 312, 'DRQ-003', 'The pressure loop shall use the wheel speed sensors', 1,
   '<div xmlns="http://www.w3.org/1999/xhtml"><p>Four wheel speed inputs.</p></div>', 'RIF-DRQ-003'),
  (7, 311, 'REQ-004', 'Chain root', 1, NULL, 'RIF-REQ-004'),
  (8, 312, 'DRQ-101', 'Chain level 2', 1, NULL, 'RIF-DRQ-101'),
  (9, 312, 'DRQ-102', 'Chain level 3', 1, NULL, 'RIF-DRQ-102'),
  (10, 312, 'DRQ-103', 'Chain level 4', 1, NULL, 'RIF-DRQ-103'),
  (11, 312, 'DRQ-104', 'Chain level 5', 1, NULL, 'RIF-DRQ-104'),
  (12, 312, 'DRQ-105', 'Chain level 6', 1, NULL, 'RIF-DRQ-105'),
  (13, 311, 'REQ-010', 'Imported from RIF', 1, NULL, 'RIF-REQ-010'),
  (14, 311, 'REQ-011', 'Imported from RIF, below', 1, NULL, 'RIF-REQ-011');

-- The hierarchy: RM-001 > CH-001 > REQ-001, REQ-002; RM-001 > CH-002 > REQ-003;
-- RM-002 > CH-003 > DRQ-001, DRQ-002, DRQ-003; RM-003 > REQ-004 > ... (the chain's members);
-- REQ-010 > REQ-011, a tree as the RIF import makes it (its root has no parent).
INSERT INTO TN_REQUIREMENTS_TREE VALUES
  (1, 330, 1, 321, 2, 322), (2, 330, 2, 322, 1, 311), (3, 330, 2, 322, 2, 311),
  (4, 330, 1, 321, 3, 322), (5, 330, 3, 322, 3, 311),
  (6, 330, 4, 321, 5, 322), (7, 330, 5, 322, 4, 312), (8, 330, 5, 322, 5, 312), (9, 330, 5, 322, 6, 312),
  (10, 330, 6, 321, 7, 311), (11, 330, 6, 321, 8, 312), (12, 330, 6, 321, 9, 312),
  (13, 330, 6, 321, 10, 312), (14, 330, 6, 321, 11, 312), (15, 330, 6, 321, 12, 312),
  (16, 330, 13, 311, 14, 311);

-- Derivations (source OBJECT_ID1 > derived OBJECT_ID2): REQ-001 > DRQ-001 > DRQ-003, REQ-001 >
-- DRQ-002, REQ-002 > DRQ-002; DRQ-003 > DRQ-001 closes a cycle. REQ-004 > DRQ-101 > ... > DRQ-105
-- is six levels deep.
INSERT INTO TN_REQ_REQ_RELATION VALUES
  (1, 331, 1, 311, 4, 312), (2, 331, 4, 312, 6, 312), (3, 331, 1, 311, 5, 312), (4, 331, 2, 311, 5, 312),
  (5, 331, 6, 312, 4, 312),
  (6, 331, 7, 311, 8, 312), (7, 331, 8, 312, 9, 312), (8, 331, 9, 312, 10, 312),
  (9, 331, 10, 312, 11, 312), (10, 331, 11, 312, 12, 312);

-- The modules belong to the project.
INSERT INTO TN_LINK_00055 VALUES (1, 332, 1, 321, 1, 301), (2, 332, 4, 321, 1, 301);

-- The user of the examples and tests of 003.
INSERT INTO SM_USERS (OBJECT_ID, CLASS_ID, LOGIN, USER_PASSWORD, FIRST_NAME, LAST_NAME, USER_EMAIL, DEFAULT_LANGUAGE) VALUES
  (10001, 1, 'reqadmin', SHA2('reqadmin', 256), 'Requirements', 'Admin', 'reqadmin@localhost', 'en-US');
