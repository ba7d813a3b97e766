-- Database1.mdb: this install's registration.
CREATE TABLE User_Info (Install_no TEXT, reg_dt TEXT, valid_dt TEXT);
