-- AP213 shift report: schema of the tables read by src/fmAP213.*.vb and src/fmXXParam*.vb.
-- PostgreSQL 15. Identifiers are unquoted, so PostgreSQL folds them to lower case, exactly as
-- it does for the unquoted names in the program's SQL.
-- Re-runnable: every table is dropped first. No data, no views.
--
-- Type rules taken from the SQL as written:
--   * dates compared with a quoted literal ('2026-12-15') are DATE; OPDate may be NULL
--     (the current business day also takes checks whose OPDate is NULL);
--   * text compared with '' uses '' for "none", so those columns are NOT NULL DEFAULT ''
--     (e.g. c.DelMark <> 'X' must keep checks without a mark); columns the SQL also tests
--     with IS NULL (ORDERI.RefKPType, INVOICE.BNo) stay nullable with DEFAULT '';
--   * amounts and quantities are NUMERIC without a scale (200 reads back as 200), NOT NULL
--     DEFAULT 0; guest and seat counts are INTEGER;
--   * ORDERI.TypeNo / MenuItem.TypeNo are INTEGER: ShiftReportItemSum compares
--     "i.typeno = <number>" without quotes;
--   * check and invoice numbers are VARCHAR (the program applies Mid(...,3) to them).
--   * Unqualified column names in joined queries must stay unambiguous, so OCHECK has no
--     TypeNo/ItemName/Qty/Price/Amt/RefKPType/InvNo/InvAmt/RefCheckNo column and ORDERI has no
--     CheckDate column.

DROP TABLE IF EXISTS shift;
DROP TABLE IF EXISTS ocheck;
DROP TABLE IF EXISTS orderh;
DROP TABLE IF EXISTS orderi;
DROP TABLE IF EXISTS invoice;
DROP TABLE IF EXISTS menuitem;
DROP TABLE IF EXISTS tblinfo;
DROP TABLE IF EXISTS xxcode;
DROP TABLE IF EXISTS xxparam;

-- Shift definitions (grid on the first tab: Select ShiftID, ShiftName, TimeB, TimeE FROM SHIFT).
CREATE TABLE shift (
    ShiftID     varchar     NOT NULL,
    ShiftName   varchar     NOT NULL DEFAULT '',
    TimeB       varchar     NOT NULL DEFAULT '',   -- begin time as text, e.g. '08:00'
    TimeE       varchar     NOT NULL DEFAULT '',   -- end time as text
    CONSTRAINT pk_shift PRIMARY KEY (ShiftID)
);

-- Checks (bills). One row per check number.
CREATE TABLE ocheck (
    CheckNo     varchar     NOT NULL,
    CheckDate   date,
    OPDate      date,                               -- business date; NULL = not yet closed
    BillTime    varchar     NOT NULL DEFAULT '',   -- '' = not billed
    ShiftID     varchar     NOT NULL DEFAULT '',
    ShiftName   varchar     NOT NULL DEFAULT '',
    POSID       varchar     NOT NULL DEFAULT '',
    UserID      varchar     NOT NULL DEFAULT '',   -- cashier
    OrderAmt    numeric     NOT NULL DEFAULT 0,
    CustTotal   integer     NOT NULL DEFAULT 0,
    CustCount01 integer     NOT NULL DEFAULT 0,
    CustCount02 integer     NOT NULL DEFAULT 0,
    CustCount03 integer     NOT NULL DEFAULT 0,
    CustCount04 integer     NOT NULL DEFAULT 0,
    CheckAmt    numeric     NOT NULL DEFAULT 0,
    CashAmt     numeric     NOT NULL DEFAULT 0,
    DeductAmt   numeric     NOT NULL DEFAULT 0,
    PayAmt1     numeric     NOT NULL DEFAULT 0,
    PayAmt2     numeric     NOT NULL DEFAULT 0,
    PayAmt3     numeric     NOT NULL DEFAULT 0,
    PayAmt4     numeric     NOT NULL DEFAULT 0,
    Tax         numeric     NOT NULL DEFAULT 0,
    Service     numeric     NOT NULL DEFAULT 0,
    Discount    numeric     NOT NULL DEFAULT 0,
    DelMark     varchar     NOT NULL DEFAULT '',   -- 'X' = void
    PayType     varchar     NOT NULL DEFAULT '',
    Remark      varchar     NOT NULL DEFAULT '',   -- discount reason (grouped in the report)
    CustNo      varchar     NOT NULL DEFAULT '',
    VIPNo       varchar     NOT NULL DEFAULT '',
    CONSTRAINT pk_ocheck PRIMARY KEY (CheckNo)
);

-- Order headers; several may belong to one check. No obvious key among the columns used.
CREATE TABLE orderh (
    OrderPID    varchar     NOT NULL DEFAULT '',
    CheckNo     varchar     NOT NULL DEFAULT '',
    OrderDate   date,
    OPDate      date,                               -- NULL = not yet closed
    BillTime    varchar     NOT NULL DEFAULT '',   -- '' = not billed
    TblName     varchar     NOT NULL DEFAULT '',
    Remark      varchar     NOT NULL DEFAULT '',
    OrderAmt    numeric     NOT NULL DEFAULT 0
);

-- Order lines; RefCheckNo links a line to OCHECK.CheckNo ('' = not on a check).
CREATE TABLE orderi (
    RefCheckNo  varchar     NOT NULL DEFAULT '',
    OrderDate   date,
    TypeNo      integer     NOT NULL DEFAULT 0,
    ItemName    varchar     NOT NULL DEFAULT '',
    ItemType    varchar     NOT NULL DEFAULT '',   -- 'NI', 'IA', 'S1', 'ST', 'SN', ...
    RefKPType   varchar              DEFAULT '',   -- department; SQL also tests IS NULL
    PriceCap    varchar     NOT NULL DEFAULT '',
    Price       numeric     NOT NULL DEFAULT 0,
    Qty         numeric     NOT NULL DEFAULT 0,
    Amt         numeric     NOT NULL DEFAULT 0,
    Remark      varchar     NOT NULL DEFAULT '',
    DelMark     varchar     NOT NULL DEFAULT ''    -- 't' = tasting, 's' = withdrawn
);

-- Invoices. InvNo is deliberately not a key: the report lists duplicate invoice numbers.
CREATE TABLE invoice (
    InvNo       varchar     NOT NULL DEFAULT '',
    InvDate     date,
    CheckNo     varchar     NOT NULL DEFAULT '',
    POSID       varchar     NOT NULL DEFAULT '',
    InvAmt      numeric     NOT NULL DEFAULT 0,
    DelMark     varchar     NOT NULL DEFAULT '',   -- '' = valid, 'X' = excluded, other = voided
    BNo         varchar              DEFAULT '',   -- SQL tests "BNo <> '00' or BNo is null"
    CardType    varchar     NOT NULL DEFAULT '',
    Remark      varchar     NOT NULL DEFAULT ''
);

-- Menu items (Price1 = list price, used for coupon adjustments).
CREATE TABLE menuitem (
    TypeNo      integer     NOT NULL,
    ItemName    varchar     NOT NULL,
    Price1      numeric     NOT NULL DEFAULT 0,
    CONSTRAINT pk_menuitem PRIMARY KEY (TypeNo, ItemName)
);

-- Tables of the restaurant, grouped by type for the table-type summary.
CREATE TABLE tblinfo (
    TblName     varchar     NOT NULL,
    TblType     varchar     NOT NULL DEFAULT '',
    TblSeat     integer     NOT NULL DEFAULT 0,
    CONSTRAINT pk_tblinfo PRIMARY KEY (TblName)
);

-- Code table: description looked up by code type and code
-- (Select * From xxcode Where codetype = ... and code = ...).
CREATE TABLE xxcode (
    CodeType    varchar     NOT NULL,
    Code        varchar     NOT NULL,
    CodeDscp    varchar     NOT NULL DEFAULT '',
    CONSTRAINT pk_xxcode PRIMARY KEY (CodeType, Code)
);

-- Parameter table, read by ParamID (GetParamValue) and edited in fmXXParam.
CREATE TABLE xxparam (
    RNo         serial,
    ParamID     varchar     NOT NULL,
    ParamName   varchar     NOT NULL DEFAULT '',
    ParamValue  varchar     NOT NULL DEFAULT '',
    Remark      varchar     NOT NULL DEFAULT '',
    FileDate    timestamp            DEFAULT CURRENT_TIMESTAMP,
    UpdDate     timestamp            DEFAULT CURRENT_TIMESTAMP,
    CONSTRAINT pk_xxparam PRIMARY KEY (RNo)
);
