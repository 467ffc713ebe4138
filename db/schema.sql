-- The items module's database, for PostgreSQL 15: the stand-in for the SQL Server database that
-- the module's SQL was written for. isnull() lets ISNULL(x, 0) run unchanged.
CREATE FUNCTION isnull(anycompatible, anycompatible) RETURNS anycompatible AS
  'SELECT COALESCE($1, $2)' LANGUAGE sql IMMUTABLE;

CREATE TABLE Operations (
  ID serial PRIMARY KEY,
  Code text NOT NULL DEFAULT ' ',
  Name text NOT NULL DEFAULT ' ',
  BarCode1 text NOT NULL DEFAULT ' ',
  BarCode2 text NOT NULL DEFAULT ' ',
  BarCode3 text NOT NULL DEFAULT ' ',
  Catalog1 text NOT NULL DEFAULT ' ',
  Catalog2 text NOT NULL DEFAULT ' ',
  Catalog3 text NOT NULL DEFAULT ' ',
  Measure1 text NOT NULL DEFAULT ' ',
  Measure2 text NOT NULL DEFAULT ' ',
  Ratio double precision NOT NULL DEFAULT 0,
  PriceIn double precision NOT NULL DEFAULT 0,
  PriceOut1 double precision NOT NULL DEFAULT 0,
  PriceOut2 double precision NOT NULL DEFAULT 0,
  PriceOut3 double precision NOT NULL DEFAULT 0,
  PriceOut4 double precision NOT NULL DEFAULT 0,
  PriceOut5 double precision NOT NULL DEFAULT 0,
  PriceOut6 double precision NOT NULL DEFAULT 0,
  PriceOut7 double precision NOT NULL DEFAULT 0,
  PriceOut8 double precision NOT NULL DEFAULT 0,
  PriceOut9 double precision NOT NULL DEFAULT 0,
  PriceOut10 double precision NOT NULL DEFAULT 0,
  MinQtty double precision NOT NULL DEFAULT 0,
  NormalQtty double precision NOT NULL DEFAULT 0,
  Description text NOT NULL DEFAULT ' ',
  Type integer NOT NULL DEFAULT 0,
  IsRecipe integer NOT NULL DEFAULT 0,
  TaxGroup integer NOT NULL DEFAULT 0,
  IsVeryUsed integer NOT NULL DEFAULT 0,
  GroupID integer NOT NULL DEFAULT -1
);

CREATE TABLE objects (
  ID serial PRIMARY KEY,
  Name text NOT NULL DEFAULT ' '
);

CREATE TABLE store (
  ObjectID integer NOT NULL,
  OperationID integer NOT NULL,
  Qtty double precision NOT NULL DEFAULT 0
);

-- Item groups: a code is its parent's code plus three digits ("001", "001002").
CREATE TABLE OperationsGroups (
  ID serial PRIMARY KEY,
  Code text NOT NULL,
  Name text NOT NULL
);
