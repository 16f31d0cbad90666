create table 社員マスタ (社員コード INT, 氏名 TEXT, 生年月日 DATETIME, 給与 CURRENCY);
insert into 社員マスタ values (1, '山田太郎', '1980-04-01', 300000);
insert into 社員マスタ values (2, '鈴木花子', NULL, NULL);
