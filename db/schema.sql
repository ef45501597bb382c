-- SK1232 のテーブル（その他名称、アイテム、担当者）
DROP TABLE IF EXISTS SNAME, BUMON, TANTO;
CREATE TABLE SNAME (
    KAISYA integer NOT NULL,
    MAIN   integer NOT NULL,
    SUB    bigint  NOT NULL,
    NM     varchar(40),
    TNMTNO integer,
    PGMID  varchar(10),
    PRIMARY KEY (KAISYA, MAIN, SUB)
);
CREATE TABLE BUMON (
    KAISYA   integer NOT NULL,
    CD       integer NOT NULL,
    NM       varchar(40),
    SIZEKUBN integer NOT NULL DEFAULT 0,
    PRIMARY KEY (KAISYA, CD)
);
CREATE TABLE TANTO (
    KAISYA   integer NOT NULL,
    CD       bigint  NOT NULL,
    NM       varchar(40),
    PASSWORD integer NOT NULL DEFAULT 0,
    LVL      integer NOT NULL DEFAULT 0,
    PRIMARY KEY (KAISYA, CD)
);
