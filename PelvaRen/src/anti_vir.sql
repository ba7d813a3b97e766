-- anti_vir.mdb: the USB protection choice and the scan exclusions.
CREATE TABLE usb_drive (check_status TEXT);
CREATE TABLE ex_extension (extension_file TEXT);
CREATE TABLE exclude_file_folder (path TEXT);
-- The system's virtual folders hold no files to scan, and reading their devices never ends.
INSERT INTO exclude_file_folder VALUES ('/proc');
INSERT INTO exclude_file_folder VALUES ('/sys');
INSERT INTO exclude_file_folder VALUES ('/dev');
