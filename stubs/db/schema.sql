-- Stand-in for the suite's Oracle database: the tables SK5106 reads, in PostgreSQL.
CREATE TABLE systm  (kaisya integer PRIMARY KEY, hajime integer NOT NULL, sime integer NOT NULL);
CREATE TABLE tenpo  (tenpo_cd integer PRIMARY KEY, tenpo_name text NOT NULL);
CREATE TABLE bumon  (bumon_cd integer PRIMARY KEY, bumon_name text NOT NULL);
CREATE TABLE siire  (siire_cd integer PRIMARY KEY, siire_name text NOT NULL);
CREATE TABLE maker  (maker_cd bigint PRIMARY KEY, maker_name text NOT NULL);
CREATE TABLE kisetu (kisetu_cd integer PRIMARY KEY, kisetu_name text NOT NULL);
CREATE TABLE msg    (msg_no integer PRIMARY KEY, msg_text text NOT NULL);
-- One row per sale, with every key the aggregation filters or groups by.
CREATE TABLE urtzm (
    uri_date     integer NOT NULL,          -- yyyyMMdd
    tenpo_cd     integer NOT NULL,
    daibunrui_cd integer NOT NULL DEFAULT 0,
    bunrui_cd    integer NOT NULL DEFAULT 0,
    bumon_cd     integer NOT NULL,
    siire_cd     integer NOT NULL DEFAULT 0,
    maker_cd     bigint  NOT NULL DEFAULT 0,
    class_cd     integer NOT NULL DEFAULT 0,
    shohin_cd    bigint  NOT NULL DEFAULT 0,
    tanto_cd     integer NOT NULL DEFAULT 0,
    tokui_cd     integer NOT NULL DEFAULT 0,
    itaku_cd     integer NOT NULL DEFAULT 0,
    reji_no      integer NOT NULL DEFAULT 0,
    hinban       text    NOT NULL DEFAULT '',
    color_cd     integer NOT NULL DEFAULT 0,
    size_cd      integer NOT NULL DEFAULT 0,
    kisetu_cd    integer NOT NULL DEFAULT 0,
    tento_date   integer NOT NULL DEFAULT 0, -- 店頭投入日, yyyyMMdd
    urkei        numeric(13) NOT NULL,       -- amount
    kosu         numeric(9)  NOT NULL        -- quantity
);
CREATE INDEX urtzm_idx_3 ON urtzm (uri_date, tenpo_cd, bumon_cd);

INSERT INTO systm VALUES (1, 4, 20);
INSERT INTO msg VALUES
 (15, '該当するデータがありません。'),
 (17, '入力エラーがあります。訂正してから実行してください。'),
 (20, 'ファイルの書出しでエラーが発生しました。'),
 (21, 'ＣＳＶ書出しを中止しました。'),
 (22, '書出しを中止しました。'),
 (23, 'ファイルの拡張子が正しくありません。'),
 (24, '印刷中です。しばらくお待ちください。'),
 (25, '印刷が終了しました。'),
 (26, 'ＣＳＶファイルを指定してください。'),
 (27, 'ＣＳＶ書出しが終了しました。'),
 (28, 'ＰＤＦファイルを指定してください。'),
 (29, 'ＰＤＦ書出し中です。しばらくお待ちください。'),
 (37, 'データ取得中です。しばらくお待ちください。'),
 (90, '画面定義ファイルが読めません。処理を終了します。');
