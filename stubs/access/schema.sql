-- The tables of the program's Access databases: KEYROLL and KEYROLL1 ... KEYROLL11, each with the
-- six columns of the tables. Databases.Make fills them with the rows of the matching Data\rtf tables.
CREATE TABLE KEYROLL ("№" INTEGER, Комментарий TEXT, Раздел TEXT, Имя TEXT, Тип TEXT, Значение TEXT);
CREATE TABLE KEYROLL1 ("№" INTEGER, Комментарий TEXT, Раздел TEXT, Имя TEXT, Тип TEXT, Значение TEXT);
CREATE TABLE KEYROLL2 ("№" INTEGER, Комментарий TEXT, Раздел TEXT, Имя TEXT, Тип TEXT, Значение TEXT);
CREATE TABLE KEYROLL3 ("№" INTEGER, Комментарий TEXT, Раздел TEXT, Имя TEXT, Тип TEXT, Значение TEXT);
CREATE TABLE KEYROLL4 ("№" INTEGER, Комментарий TEXT, Раздел TEXT, Имя TEXT, Тип TEXT, Значение TEXT);
CREATE TABLE KEYROLL5 ("№" INTEGER, Комментарий TEXT, Раздел TEXT, Имя TEXT, Тип TEXT, Значение TEXT);
CREATE TABLE KEYROLL6 ("№" INTEGER, Комментарий TEXT, Раздел TEXT, Имя TEXT, Тип TEXT, Значение TEXT);
CREATE TABLE KEYROLL7 ("№" INTEGER, Комментарий TEXT, Раздел TEXT, Имя TEXT, Тип TEXT, Значение TEXT);
CREATE TABLE KEYROLL8 ("№" INTEGER, Комментарий TEXT, Раздел TEXT, Имя TEXT, Тип TEXT, Значение TEXT);
CREATE TABLE KEYROLL9 ("№" INTEGER, Комментарий TEXT, Раздел TEXT, Имя TEXT, Тип TEXT, Значение TEXT);
CREATE TABLE KEYROLL10 ("№" INTEGER, Комментарий TEXT, Раздел TEXT, Имя TEXT, Тип TEXT, Значение TEXT);
CREATE TABLE KEYROLL11 ("№" INTEGER, Комментарий TEXT, Раздел TEXT, Имя TEXT, Тип TEXT, Значение TEXT);
