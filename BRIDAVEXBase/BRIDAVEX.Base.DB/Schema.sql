-- The schema of a database of this product, in its plainest form: run by msSqlDBCreator.CreateDatabase on a new
-- database (T-SQL, statements separated by ";"; template.db of the Access picker is a database made by it). Work
-- that needs another table or column adds it here; MigrateDatabase copies the columns an older database shares.
CREATE TABLE DatabaseInfo (version nvarchar(16) NOT NULL);
CREATE TABLE Languages (id_lang int NOT NULL PRIMARY KEY, isdefault bit NOT NULL DEFAULT 0);
CREATE TABLE Categories (id_cat int IDENTITY(1,1) PRIMARY KEY, branch nvarchar(400) NOT NULL, version int NOT NULL DEFAULT 0, guid nvarchar(40), specification nvarchar(max), norm int NOT NULL DEFAULT 0, catalog int NOT NULL DEFAULT 0, navigation nvarchar(200), dxfcode nvarchar(50));
CREATE TABLE Properties (id_prop int NOT NULL PRIMARY KEY, guid nvarchar(40), smaptype int NOT NULL DEFAULT 0, unitclass int NOT NULL DEFAULT 0, unit int NOT NULL DEFAULT 0, variable nvarchar(255), flags int NOT NULL DEFAULT 0, shortcut nvarchar(50));
CREATE TABLE PropNames (id_prop int NOT NULL, id_lang int NOT NULL, name nvarchar(255) NOT NULL, PRIMARY KEY (id_prop, id_lang));
CREATE TABLE CatProps (id_cat int NOT NULL, id_prop int NOT NULL, position int NOT NULL DEFAULT 0, PRIMARY KEY (id_cat, id_prop));
CREATE TABLE Documents (id_doc int IDENTITY(1,1) PRIMARY KEY, id_cat int NOT NULL, filepath nvarchar(max) NOT NULL, partname nvarchar(400), status int NOT NULL DEFAULT 0, variant int NOT NULL DEFAULT 0, sourcefp nvarchar(max));
CREATE TABLE DocProps (id_doc int NOT NULL, id_prop int NOT NULL, value nvarchar(max), PRIMARY KEY (id_doc, id_prop));
CREATE TABLE VisNavNodes (vnc nvarchar(200) NOT NULL, id_lang int NOT NULL, text nvarchar(255) NOT NULL, PRIMARY KEY (vnc, id_lang));
CREATE TABLE CatVerAliases (guid_cat nvarchar(40) NOT NULL, version int NOT NULL, alias nvarchar(50) NOT NULL, PRIMARY KEY (guid_cat, version));
CREATE TABLE Guids (guid nvarchar(40) NOT NULL PRIMARY KEY, item nvarchar(400));
