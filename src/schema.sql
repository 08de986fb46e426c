-- H0604MT: the tables that the program reads (PostgreSQL).
create table TENPO (
  KAISYA integer not null,
  CD     integer not null,
  NM     varchar(40),
  primary key (KAISYA, CD)
);
create table BUMON (
  KAISYA integer not null,
  CD     integer not null,
  NM     varchar(40),
  URITAX integer,
  TAXNO  integer,
  TAXNO2 integer,
  primary key (KAISYA, CD)
);
create table TAXMF (
  KAISYA     integer not null,
  CD         integer not null,
  RITU1      numeric(5,2),
  RITU2      numeric(5,2),
  ZDATE      integer,
  DIS_MARK   varchar(2),
  DIS_MARK_Z varchar(2),
  REC_MARK   varchar(2),
  REC_MARK_Z varchar(2),
  TAXTAI_MO  varchar(30),
  TAXTAI_MI  varchar(30),
  TAXTAI_ZO  varchar(30),
  TAXTAI_ZI  varchar(30),
  TAX_MO     varchar(30),
  TAX_MI     varchar(30),
  TAX_ZO     varchar(30),
  TAX_ZI     varchar(30),
  SETUMEI_M  varchar(30),
  SETUMEI_Z  varchar(30),
  primary key (KAISYA, CD)
);
create table SYOHN (
  KAISYA   integer not null,
  TENPO    integer not null,
  CD       bigint  not null,
  NM       varchar(40),
  BUMON    integer,
  MAKER    integer,
  CLASS    integer,
  REPOT    integer,
  URITAX   integer,
  SIRTAX   integer,
  UKINS    numeric(9,0),
  UKIN     numeric(9,0),
  DKINS    numeric(11,2),
  DKIN     numeric(11,2),
  TAXNO    integer,
  TAXNO2   integer,
  UKINS_K2 numeric(9,0),
  UKIN_K2  numeric(9,0),
  ZKOSU    numeric(9,0),
  DELDATE  integer not null default 0,
  primary key (KAISYA, TENPO, CD)
);
create table BSYOHN (
  KAISYA integer not null,
  TENPO  integer not null,
  CD     bigint  not null,
  ZKOSU  numeric(9,0),
  primary key (KAISYA, TENPO, CD)
);
