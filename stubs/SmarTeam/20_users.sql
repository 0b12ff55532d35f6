-- Stand-in for a SmarTeam vault: sample users, configuration values and translations
-- (stubs/SmarTeam; loaded by setup.sh after 10_schema.sql).
USE smarteam;

-- Users (class 1 "Users"); USER_PASSWORD is SHA2 of the password.
INSERT INTO SM_USERS (OBJECT_ID, CLASS_ID, LOGIN, USER_PASSWORD, FIRST_NAME, LAST_NAME, USER_EMAIL, DEFAULT_LANGUAGE) VALUES
  (1001, 1, 'jobuser', SHA2('', 256), 'Job', 'User', 'jobuser@localhost', 'en-US'),
  (1002, 1, 'pierre', SHA2('pierre', 256), 'Pierre', 'Martin', 'pierre@localhost', 'fr-FR'),
  (1003, 1, 'hans', SHA2('hans', 256), 'Hans', 'Bauer', 'hans@localhost', 'de-DE'),
  (1004, 1, 'nolang', SHA2('nolang', 256), 'No', 'Language', 'nolang@localhost', NULL);

-- The system font of the dialogs.
INSERT INTO SM_CONFIG (CONFIG_PATH, CONFIG_VALUE) VALUES
  ('$Admin\\System Font\\FontName', 'DejaVu Serif');

-- French texts of the Help About dialog (007), in the namespace (@nls_controls, set by setup.sh
-- from 007's Translator) and appendix that it reads.
INSERT INTO SM_NLS_MESSAGES (LANGUAGE_ID, NAMESPACE, MESSAGE_ID, APPENDIX, NLS_VERSION, MESSAGE_TEXT) VALUES
  ('fr', @nls_controls, 'frmHelpAbout.Caption', 'CONTROLS', '1.0', 'A propos de '),
  ('fr', @nls_controls, 'frmHelpAbout.Frame', 'CONTROLS', '1.0', 'Informations BPA'),
  ('fr', @nls_controls, 'frmHelpAbout.Lbl.BPAName', 'CONTROLS', '1.0', 'Nom du BPA : '),
  ('fr', @nls_controls, 'frmHelpAbout.Lbl.BPAConfig', 'CONTROLS', '1.0', 'Configuration : '),
  ('fr', @nls_controls, 'frmHelpAbout.Lbl.BPADelivery', 'CONTROLS', '1.0', 'Livraison BPA 7 pour ');
