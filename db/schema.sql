-- MT2124 database schema (PostgreSQL).
-- Plain, unquoted identifiers: the program's SQL uses the upper-case names (TENPO, URTZM, ...),
-- which PostgreSQL folds to these lower-case ones.
-- Drops and recreates every table, so it can be loaded again at any time.

SET client_min_messages = warning;

DROP TABLE IF EXISTS urtzm;
DROP TABLE IF EXISTS msg;
DROP TABLE IF EXISTS sname;
DROP TABLE IF EXISTS systm;
DROP TABLE IF EXISTS tanto;
DROP TABLE IF EXISTS tenpo;

-- Store master
CREATE TABLE tenpo (
    kaisya   integer     NOT NULL,
    tenpo    integer     NOT NULL,
    tenpo_nm varchar(40),
    PRIMARY KEY (kaisya, tenpo)
);

-- Staff master
CREATE TABLE tanto (
    kaisya   integer     NOT NULL,
    tanto    bigint      NOT NULL,
    tenpo    integer,
    tanto_nm varchar(40),
    PRIMARY KEY (kaisya, tanto)
);

-- System settings: hajime = first month of the fiscal year, sime = closing day (0 = month end)
CREATE TABLE systm (
    kaisya integer PRIMARY KEY,
    hajime integer,
    sime   integer
);

-- Name master. Time bands: main = 1, sub = band 1..16, value1 = start time hhmm (700 = 07:00)
CREATE TABLE sname (
    kaisya integer NOT NULL,
    main   integer NOT NULL,
    sub    bigint  NOT NULL,
    value1 numeric(12,2),
    name   varchar(40),
    PRIMARY KEY (kaisya, main, sub)
);

-- Messages
CREATE TABLE msg (
    msg_no   integer PRIMARY KEY,
    msg_text varchar(200)
);

-- Sales by time band
CREATE TABLE urtzm (
    urdate integer,          -- yyyymmdd
    tenpo  integer,
    tanto  bigint,
    tzone  integer,          -- time band 1..16
    dbnri  integer,
    bunri  integer,
    bumon  integer,
    siire  integer,
    maker  bigint,
    class  integer,
    syohn  bigint,
    tokui  bigint,
    report integer,
    itaku  integer,
    regi   integer,
    kosu   numeric(12,2),
    urkei  numeric(14,0)
);

CREATE INDEX urtzm_idx_1 ON urtzm (urdate, tenpo, tanto, tzone);
