-- The local tables that PDA101 reads. On the handheld a download from the shop's server fills them;
-- here: sqlite3 ccmartRF.sdf < ccmartRF.sql (J66 is created by PDA101 itself).
CREATE TABLE J60 (J60_01 nvarchar(50), J60_02 nvarchar(50), J60_04 nvarchar(1));
CREATE TABLE J62 (J62_01 nvarchar(8), J62_02 nvarchar(50), J62_24A nvarchar(2), J62_72 decimal(5,2));
CREATE TABLE J63 (J63_01 nvarchar(20), J63_02 nvarchar(50), J63_08 nvarchar(20), J63_12 int);
CREATE TABLE J64 (J64_01 nvarchar(20), J64_51 decimal(11,3));
-- J60_01 the server's address, J60_02 its database, J60_04 "Y" to delete the lines once uploaded.
INSERT INTO J60 VALUES ('127.0.0.1', 'ccmart', 'Y');
