-- MT2187 免税売上表: PostgreSQL schema (stands in for the Oracle tables). A reload drops and recreates everything.
SET client_min_messages = warning;
DROP TABLE IF EXISTS menzei_uriage, sname, systm, bumon, syohn, siire, maker, kisetu, msg;
DROP SEQUENCE IF EXISTS print_seq;

-- 名称マスター. MAIN codes:
--   10  店舗 (SUB = store code)
--   20  分類 = department group (SUB = BUMON.GRUP)
--   30  国籍 (SUB = MEN_STATE_CD, ISO 3166 numeric)
--   40  免税区分 (SUB = MENKUBN: 1 一般物品, 2 消耗品)
--   999 options: SUB 40 product name per store (VALUE1 1 = SYOHN row of the store, 0 = company row),
--                SUB 304 売上→原価 rounding (VALUE1)
CREATE TABLE sname (
    kaisya  integer NOT NULL,
    main    integer NOT NULL,
    sub     bigint  NOT NULL,
    name    varchar(60) NOT NULL DEFAULT '',
    value1  numeric NOT NULL DEFAULT 0,
    PRIMARY KEY (kaisya, main, sub)
);

-- システムマスター: one row per company
CREATE TABLE systm (
    kaisya  integer PRIMARY KEY,
    hajime  integer NOT NULL DEFAULT 0,      -- 期首 (month)
    sime    integer NOT NULL DEFAULT 0,      -- 締日
    hasu    integer NOT NULL DEFAULT 0,      -- 端数処理
    nm      varchar(60) NOT NULL DEFAULT '',
    addr1   varchar(60) NOT NULL DEFAULT '',
    addr2   varchar(60) NOT NULL DEFAULT '',
    tel     varchar(20) NOT NULL DEFAULT ''
);

-- 部門マスター: GRUP = 分類 (department group, name in SNAME MAIN 20)
CREATE TABLE bumon (
    kaisya  integer NOT NULL,
    cd      integer NOT NULL,
    nm      varchar(40) NOT NULL DEFAULT '',
    grup    integer NOT NULL DEFAULT 0,
    PRIMARY KEY (kaisya, cd)
);

-- 商品マスター: TENPO 0 = company row, else store-specific row
CREATE TABLE syohn (
    kaisya  integer NOT NULL,
    tenpo   integer NOT NULL DEFAULT 0,
    jan     bigint  NOT NULL,
    nm      varchar(60) NOT NULL DEFAULT '',
    PRIMARY KEY (kaisya, tenpo, jan)
);

-- 仕入先・メーカー・季節 (pick lists of the range screen)
CREATE TABLE siire  (kaisya integer NOT NULL, cd integer NOT NULL, nm varchar(40) NOT NULL DEFAULT '', PRIMARY KEY (kaisya, cd));
CREATE TABLE maker  (kaisya integer NOT NULL, cd integer NOT NULL, nm varchar(40) NOT NULL DEFAULT '', PRIMARY KEY (kaisya, cd));
CREATE TABLE kisetu (kaisya integer NOT NULL, cd integer NOT NULL, nm varchar(40) NOT NULL DEFAULT '', PRIMARY KEY (kaisya, cd));

-- メッセージ
CREATE TABLE msg (
    msg_no  integer PRIMARY KEY,
    msg     varchar(100) NOT NULL
);

-- 印刷連番 (pfcGetRrinrSEQ_999)
CREATE SEQUENCE print_seq MINVALUE 1 MAXVALUE 999 CYCLE;

-- 免税売上明細 (gintTABLE 34)
CREATE TABLE menzei_uriage (
    s_date       integer NOT NULL,            -- 売上日 yyyymmdd
    tenpo        integer NOT NULL,            -- 店舗
    regno        integer NOT NULL,            -- レジNo
    kubn         integer NOT NULL DEFAULT 1,  -- 売上区分 (1 売上)
    mkubn        integer NOT NULL DEFAULT 1,  -- 明細区分 (1 商品)
    kyaku        bigint  NOT NULL DEFAULT 0,  -- 客No
    ddate        integer NOT NULL DEFAULT 0,  -- 伝票日付 yyyymmdd
    denp         integer NOT NULL,            -- 伝票No
    gyo          integer NOT NULL,            -- 行
    bgyo         integer NOT NULL DEFAULT 0,  -- 分割行
    bumon        integer NOT NULL,            -- 部門
    jan          bigint  NOT NULL,            -- JAN
    kosu         numeric NOT NULL DEFAULT 0,  -- 数量
    urkeis       numeric NOT NULL DEFAULT 0,  -- 売上金額
    menkubn      integer NOT NULL,            -- 免税区分 (SNAME MAIN 40)
    men_kin      numeric NOT NULL DEFAULT 0,  -- 免税額
    men_state_cd integer NOT NULL DEFAULT 0,  -- 国籍 (SNAME MAIN 30)
    -- filter-only columns
    daibun       integer NOT NULL DEFAULT 0,  -- 大分類
    siire        integer NOT NULL DEFAULT 0,  -- 仕入先
    maker        integer NOT NULL DEFAULT 0,  -- メーカー
    class        integer NOT NULL DEFAULT 0,  -- クラス
    tanto        bigint  NOT NULL DEFAULT 0,  -- 担当者
    itaku        integer NOT NULL DEFAULT 0,  -- 委託
    report       integer NOT NULL DEFAULT 0,  -- レポート
    kisetu       integer NOT NULL DEFAULT 0,  -- 季節
    PRIMARY KEY (s_date, tenpo, regno, denp, gyo, bgyo)
);
