-- anti_vir.mdb: the USB protection choice and the scan exclusions.
CREATE TABLE usb_drive (check_status TEXT);
CREATE TABLE ex_extension (extension_file TEXT);
CREATE TABLE exclude_file_folder (path TEXT);
