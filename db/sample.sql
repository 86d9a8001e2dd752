-- H0501QF sample data (company 1). Loaded after schema.sql by tools/db.sh. Today is around 2026/12/15.

-- system row: HASU 1 切上 2 四捨五入 3 切捨
INSERT INTO SYSTM (KAISYA, NM, HASU) VALUES (1, 'サンプル商事株式会社', 2);

INSERT INTO TENPO (KAISYA, CD, NM) VALUES (1, 1, '本店'), (1, 2, '駅前店');

-- staff 1 has no password, staff 2 has password 1234
INSERT INTO TANTO (KAISYA, CD, NM, PASSWORD, LEVEL) VALUES
  (1, 1, '佐藤 一郎', 0, 0),
  (1, 2, '鈴木 花子', 1234, 1);

-- departments; 990 / 991 = discount / freight (name master 999/387)
INSERT INTO BUMON (KAISYA, CD, NM, URITAX) VALUES
  (1, 10, '衣料', 0), (1, 20, '文具', 0), (1, 30, 'ギフト', 2),
  (1, 990, '値引', 0), (1, 991, '運賃', 0);

INSERT INTO SIIRE (KAISYA, CD, NM) VALUES (1, 1, 'サンプル衣料卸'), (1, 2, 'サンプル文具卸');

-- tax rates (percent) from TDATE on
INSERT INTO TAXMF (KAISYA, TDATE, RITU) VALUES
  (1, 19890401, 3), (1, 19970401, 5), (1, 20140401, 8), (1, 20191001, 10);

-- name master
INSERT INTO SNAME (KAISYA, MAIN, SUB, NM, VALUE1, VALUE2) VALUES
  -- 999: options
  (1, 999, 40, '売上入力で店舗LOCKしない', 0, 0),
  (1, 999, 44, '取引種別の初期値', 1, 0),
  (1, 999, 49, 'カラー名の表示方法', 0, 0),
  (1, 999, 50, 'サイズ名の表示方法', 0, 0),
  (1, 999, 101, '商品番号の項目順序', 1, 0),
  (1, 999, 102, '発注番号の項目順序', 2, 0),
  (1, 999, 103, '商品名の項目順序', 3, 0),
  (1, 999, 104, '規格の項目順序', 4, 0),
  (1, 999, 105, 'カラーの項目順序', 5, 0),
  (1, 999, 106, 'サイズの項目順序', 6, 0),
  (1, 999, 107, '数量の項目順序', 7, 0),
  (1, 999, 108, '単位の項目順序', 8, 0),
  (1, 999, 109, '原価の項目順序', 9, 0),
  (1, 999, 110, '伝票区分の項目順序', 10, 0),
  (1, 999, 111, '値引率の項目順序', 11, 0),
  (1, 999, 112, '売単価の項目順序', 12, 0),
  (1, 999, 113, '消費税の項目順序', 13, 0),
  (1, 999, 114, '納期の項目順序', 14, 0),
  (1, 999, 245, '倍率(歩引率)', 0, 0),
  (1, 999, 304, '売上整数(原価・売価)', 0, 0),
  (1, 999, 387, '値引部門・運賃部門', 990, 991),
  -- 6: sizes
  (1, 6, 1, 'S', 0, 0), (1, 6, 2, 'M', 0, 0), (1, 6, 3, 'L', 0, 0), (1, 6, 4, 'LL', 0, 0), (1, 6, 5, 'フリー', 0, 0),
  -- 7: 取引種別
  (1, 7, 1, '掛売', 0, 0), (1, 7, 2, '現金', 0, 0), (1, 7, 3, 'カード', 0, 0),
  -- 8: colours
  (1, 8, 1, 'ホワイト', 0, 0), (1, 8, 2, 'ブラック', 0, 0), (1, 8, 3, 'レッド', 0, 0), (1, 8, 4, 'ネイビー', 0, 0),
  -- 18: units
  (1, 18, 1, '個', 0, 0), (1, 18, 2, '枚', 0, 0), (1, 18, 3, '箱', 0, 0), (1, 18, 4, '冊', 0, 0), (1, 18, 5, '本', 0, 0),
  -- 40: price classes (VALUE1 rate %, VALUE2 = 取引種別 set for the customer, 0 = default of 999/44)
  (1, 40, 1, '卸価格A', 60, 0), (1, 40, 2, '卸価格B', 80, 2),
  -- 47: customer flags (VALUE1 1 = no trading)
  (1, 47, 1, '要注意', 0, 0), (1, 47, 9, '取引停止', 1, 0),
  -- 357: customer messages
  (1, 357, 1, '午前中必着', 0, 0), (1, 357, 2, '到着前に要連絡', 0, 0), (1, 357, 3, '代引き', 0, 0);

-- products (same rows for both stores). A100-01 / A100-02 share the 品番 prefix A100; A100-01 has a list price.
-- URITAX 9 = the department's; UKINS = UKIN incl. 10% tax
INSERT INTO SYOHN (KAISYA, TENPO, JAN, HINBAN, NM, COLONO, COLOR, SIZENO, SSIZE, TANI, BUMON, URITAX,
  UKIN, UKINS, DKIN, DKINS, TEIKA, IRISUU, ZKOSU, OPEN1, SIIRE) VALUES
  (1, 1, 4900000000016, 'A100-01', 'ポロシャツ 白 M', 1, 'ホワイト', 2, 'M', 2, 10, 9, 2000, 2200, 1000, 1100, 4000, 10, 120, '', 1),
  (1, 1, 4900000000023, 'A100-02', 'ポロシャツ 黒 L', 2, 'ブラック', 3, 'L', 2, 10, 9, 2000, 2200, 1000, 1100, 0, 10, 80, '', 1),
  (1, 1, 4900000000030, 'B200', 'ボールペン 黒', 2, 'ブラック', 0, '', 5, 20, 0, 100, 110, 60, 66, 0, 50, 500, '', 2),
  (1, 1, 4900000000047, 'C300', '手帳 2027年版', 0, '', 0, '', 4, 20, 1, 1000, 1100, 600, 660, 0, 20, 40, '', 2),
  (1, 1, 4900000000054, 'D400', 'ギフト券 5000円', 0, '', 0, '', 1, 30, 9, 5000, 5000, 5000, 5000, 0, 1, 30, '', 2);
INSERT INTO SYOHN (KAISYA, TENPO, JAN, HINBAN, NM, COLONO, COLOR, SIZENO, SSIZE, TANI, BUMON, URITAX,
  UKIN, UKINS, DKIN, DKINS, TEIKA, IRISUU, ZKOSU, OPEN1, SIIRE)
  SELECT KAISYA, 2, JAN, HINBAN, NM, COLONO, COLOR, SIZENO, SSIZE, TANI, BUMON, URITAX,
    UKIN, UKINS, DKIN, DKINS, TEIKA, IRISUU, 0, OPEN1, SIIRE FROM SYOHN WHERE KAISYA = 1 AND TENPO = 1;

-- customers: 1001 plain, 1002 price class 1 (SYRITU rows below), 1003 blocked (KFLG 9 → 47/9 VALUE1 1)
INSERT INTO KMF (KAISYA, CCD, NM, TEL, ZIPCD, ADDR1, ADDR2, ADDR3, UKAICD, UTENCD, UTORICD, UKAINM, UTENNM,
  BKKUBN, KFLG, ULASTDATE) VALUES
  (1, 1001, '株式会社みどり商店', '03-1234-5678', '100-0001', '東京都千代田区', '千代田1-1', '', '0123', '045', '567890',
   'ミドリショウテン', 'ホンテン', 0, 0, 20251231),
  (1, 1002, '山田洋品店', '045-222-3333', '231-0001', '神奈川県横浜市中区', '新港2-2', '山田ビル1F', '0456', '001', '123456',
   'ヤマダヨウヒン', 'ヨコハマ', 1, 0, 20251231),
  (1, 1003, '有限会社ストップ商会', '06-4444-5555', '530-0001', '大阪府大阪市北区', '梅田3-3', '', '', '', '0',
   '', '', 0, 9, 20251231);

-- price class 1: A100-01 at 60% of the list price, B200 at fixed prices
INSERT INTO SYRITU (KAISYA, JAN, BAIKAKUBN, RITU, UKIN, UKINS) VALUES
  (1, 4900000000016, 1, 60, 0, 0),
  (1, 4900000000030, 1, 0, 90, 99);

-- one open order (受注一連番号 501) for customer 1001: line 1 partly shipped (4 of 10), line 4 a memo line
INSERT INTO JYTZM (KAISYA, S_DATE, TENPO, SEQ, GYO, KUBN, KYAKU, DDATE, TANTO, RCVTANTO, HSKUBN,
  MEISAIKUBN, JAN, KOSU, DEKOSU, RITU, TAXKUBN, BUMON, TANI, HINBAN, COLONAME, SIZENAME, TANINM, OPEN1, MEMO1, SNM,
  URKIN, URKINS, URKEN, URKES, DKIN, DKINS, IRISUU, TEIKA, ENDFLAG, UDATE, DCSVDATE, DELDATE) VALUES
  (1, 20261210, 1, 501, 1, 1, 1001, 20261210, 1, 2, 0, 1, 4900000000016, 10, 4, 50, 0, 10, 2, 'A100-01', 'ホワイト', 'M', '枚', '', '', 'ポロシャツ 白 M',
   2000, 2200, 20000, 22000, 1000, 1100, 10, 4000, 0, 0, 0, 0),
  (1, 20261210, 1, 501, 2, 1, 1001, 20261210, 1, 2, 0, 1, 4900000000023, 5, 0, 0, 0, 10, 2, 'A100-02', 'ブラック', 'L', '枚', '', '', 'ポロシャツ 黒 L',
   2000, 2200, 10000, 11000, 1000, 1100, 10, 0, 0, 0, 0, 0),
  (1, 20261210, 1, 501, 3, 1, 1001, 20261210, 1, 2, 0, 1, 4900000000030, 20, 0, 0, 0, 20, 5, 'B200', 'ブラック', '', '本', '', '', 'ボールペン 黒',
   100, 110, 2000, 2200, 60, 66, 50, 0, 0, 0, 0, 0),
  (1, 20261210, 1, 501, 4, 1, 1001, 20261210, 1, 2, 0, 9, 0, 0, 0, 0, 0, 0, 0, '', '', '', '', '', '12/20 午前中必着', '',
   0, 0, 0, 0, 0, 0, 0, 0, 0, 0, 0, 0);

-- one shipment slip (出荷伝票番号 7001) for that order: JANs of order lines 1 and 2
INSERT INTO HTTZM (KAISYA, S_DATE, TENPO, SEQ, GYO, DENP, KUBN, KYAKU, JAN, KOSU, URDATE, DELDATE) VALUES
  (1, 20261214, 1, 801, 1, 7001, 2, 1001, 4900000000016, 6, 0, 0),
  (1, 20261214, 1, 801, 2, 7001, 2, 1001, 4900000000023, 5, 0, 0);

-- one stored sales slip (伝票番号 900) of customer 1001 for the history: 2 lines, 外税 10%,
-- KEI = subtotal and ZEI = tax of the slip on every line
INSERT INTO URTZM (KAISYA, S_DATE, TENPO, REGNO, KUBN, KYAKU, DDATE, DENP, GYO, CCD, TANTO, RCVTANTO, TENDER, HSKUBN,
  MEISAIKUBN, JAN, KOSU, RITU, TAXKUBN, BUMON, HINBAN, COLONAME, SIZENAME, IRISUU, TANI, TANINM, TEIKA,
  DKIN, DKINS, UKIN, UKINS, URKIN, URKINS, DKEI, DKEIS, UKEI, UKEIS, URKEN, URKES, KEI, ZEI, UTIME) VALUES
  (1, 20261201, 1, 1, 1, 1001, 20261201, 900, 1, 1001, 1, 1, 1, 0, 1, 4900000000016, 2, 50, 0, 10, 'A100-01', 'ホワイト', 'M', 10, 2, '枚', 4000,
   1000, 1100, 2000, 2200, 2000, 2200, 2000, 2200, 4000, 4400, 4000, 4400, 5000, 500, 100000),
  (1, 20261201, 1, 1, 1, 1001, 20261201, 900, 2, 1001, 1, 1, 1, 0, 1, 4900000000030, 10, 0, 0, 20, 'B200', 'ブラック', '', 50, 5, '本', 0,
   60, 66, 100, 110, 100, 110, 600, 660, 1000, 1100, 1000, 1100, 5000, 500, 100000);
INSERT INTO JUTZT (KAISYA, S_DATE, TENPO, SEQ, GYO, SNM) VALUES
  (1, 20261201, 1, 900, 1, 'ポロシャツ 白 M'), (1, 20261201, 1, 900, 2, 'ボールペン 黒');
