-- virdef/main.vdf: virus definitions, one MD5 (lower-case hex) a row.
CREATE TABLE virusdb (virus_name TEXT, virus_crc_check TEXT, virus_family TEXT);
INSERT INTO virusdb VALUES ('EICAR-Test-File', '44d88612fea8a8f36de82e1278abb02f', 'Test File');
