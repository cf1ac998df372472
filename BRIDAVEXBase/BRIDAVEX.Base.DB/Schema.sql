-- The schema of a database of this product, in its plainest form: run by msSqlDBCreator.CreateDatabase on a new
-- database (T-SQL, statements separated by ";"; template.db of the Access picker is a database made by it). Work
-- that needs another table or column adds it here; MigrateDatabase copies the columns an older database shares.
CREATE TABLE DatabaseInfo (version nvarchar(16) NOT NULL);
CREATE TABLE Languages (id_lang int NOT NULL PRIMARY KEY, isdefault bit NOT NULL DEFAULT 0);
CREATE TABLE Categories (id_cat int IDENTITY(1,1) PRIMARY KEY, branch nvarchar(400) NOT NULL, version int NOT NULL DEFAULT 0, guid nvarchar(40), specification nvarchar(max), norm nvarchar(max), catalog nvarchar(max));
CREATE TABLE Properties (id_prop int NOT NULL PRIMARY KEY, guid nvarchar(40));
CREATE TABLE PropNames (id_prop int NOT NULL, id_lang int NOT NULL, name nvarchar(255) NOT NULL, PRIMARY KEY (id_prop, id_lang));
CREATE TABLE CatProps (id_cat int NOT NULL, id_prop int NOT NULL, position int NOT NULL DEFAULT 0, PRIMARY KEY (id_cat, id_prop));
CREATE TABLE Documents (id_doc int IDENTITY(1,1) PRIMARY KEY, id_cat int NOT NULL, filepath nvarchar(max) NOT NULL);
CREATE TABLE VisNavNodes (id_node int IDENTITY(1,1) PRIMARY KEY, id_parent int NOT NULL DEFAULT 0, code nvarchar(50) NOT NULL, id_cat int, version int);
CREATE TABLE CatVerAliases (guid_cat nvarchar(40) NOT NULL, version int NOT NULL, alias nvarchar(50) NOT NULL, PRIMARY KEY (guid_cat, version));
CREATE TABLE Guids (guid nvarchar(40) NOT NULL PRIMARY KEY, item nvarchar(400));
