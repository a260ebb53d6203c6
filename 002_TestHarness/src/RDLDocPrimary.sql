-- The table that keeps the documentation rows of every RDL loaded so far, in the compact
-- database (xmlRSdocs.sdf, made from this file) and in SQL Server alike.
CREATE TABLE RDLDocPrimary (
    DocTag NVARCHAR(255),
    DocParentTag NVARCHAR(255),
    Value NTEXT,
    RDLLayoutType NVARCHAR(255),
    RDLLayoutName NVARCHAR(255),
    RDLLayoutParentTag NVARCHAR(255),
    RDLLayoutParentName NVARCHAR(255),
    RDLCategory NVARCHAR(50),
    RDLFileName NVARCHAR(1024),
    DocDate DATETIME DEFAULT CURRENT_TIMESTAMP
);
