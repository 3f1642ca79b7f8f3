-- Creates the adTempus database. adtdbconfig runs this against master and fills in the token.
CREATE DATABASE [%adtdatabasename%]
GO
