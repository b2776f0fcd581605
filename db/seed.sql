-- The rows no screen creates, so that every part starts and every job runs: one member (KAIINN_NO 1)
-- with branch 1 (general, DIV 0) and branch 2 (real estate, DIV 1), its tax classes, a chart of
-- accounts per branch, a few partners, the account picker's correspondences and the backup folder.
-- Names the programs do not state are placeholders. The journal (DAT_SIWAKE) starts empty.

INSERT INTO ENV (FOLDER_NAME) VALUES ('/tmp');

INSERT INTO MST_KAIINN VALUES
  (1, 1, 0, 1, '会員1', '住所1', '', '商号1', 2026, 101, 'office@example.localhost', 'member@example.localhost', 2, 0),
  (1, 2, 1, 1, '会員1', '住所1', '', '商号2', 2026, 101, 'office@example.localhost', 'member@example.localhost', 2, 0);

-- One set (KAIINN_ZEIKUBUN 2, as in MST_KAIINN), codes from 0 without gaps.
INSERT INTO MST_ZEIKUBUN VALUES
  (1, 2, 0, '対象外'), (1, 2, 1, '売上課税'), (1, 2, 2, '仕入課税'), (1, 2, 3, '非課税'), (1, 2, 4, '不課税');

-- Chart of accounts. ZAN 0 debit-normal, 1 credit-normal; HOJYO 1 = has sub-accounts;
-- YOBI4 1 sales/cost, 2 expense, 3 allowance etc., 4 asset, 5 liability/capital, 0 hidden;
-- YOBI1 2 = profit-and-loss account; INPGNO = day-book line (YOBI2 1 receipts, 2 payments);
-- TAIGNO / SONGNO / SYUGNO = line in the balance sheet / profit and loss / monthly report;
-- YOBI5 1 = day-book-only row (sub code 98 in, 99 out), named as its main account;
-- 5400 = the balance sheet's last right-hand line, which J700 fills with the balancing amount.
INSERT INTO MST_KAMOKU (KAIINN_SNO, MKAMOKU_CD, KAMOKU_NAME, KAMOKU_ZAN, KAMOKU_HOJYO, KAMOKU_YOBI4,
  KAMOKU_YOBI1, KAMOKU_ZEIKUBUN, KAMOKU_INPGNO, KAMOKU_YOBI2, KAMOKU_INPNAME,
  KAMOKU_TAIGNO, KAMOKU_SONGNO, KAMOKU_SYUGNO, KAMOKU_YOBI5) VALUES
  -- branch 1, general
  (1, 1100, '現金',         0, 0, 4, 0, 0,  0, 0, NULL,           1,  0, 0, 0),
  (1, 1200, '当座預金',     0, 1, 4, 0, 0,  0, 0, NULL,           2,  0, 0, 0),
  (1, 1201, '当座預金-01',  0, 0, 4, 0, 0,  0, 0, NULL,           0,  0, 0, 0),
  (1, 1298, '当座預金',     0, 0, 4, 0, 0,  3, 1, '当座預金引出', 0,  0, 0, 1),
  (1, 1299, '当座預金',     0, 0, 4, 0, 0, 13, 2, '当座預金預入', 0,  0, 0, 1),
  (1, 1400, 'その他の預金', 0, 0, 4, 0, 0,  0, 0, NULL,           3,  0, 0, 0),
  (1, 1600, '売掛金',       0, 1, 4, 0, 0,  2, 1, '売掛金入金',   4,  0, 0, 0),
  (1, 1601, '売掛金-01',    0, 0, 4, 0, 0,  0, 0, NULL,           0,  0, 0, 0),
  (1, 3200, '事業主貸',     0, 0, 4, 0, 0, 14, 2, '事業主貸',     5,  0, 0, 0),
  (1, 3400, '買掛金',       1, 1, 5, 0, 0, 11, 2, '買掛金支払',   1,  0, 0, 0),
  (1, 3401, '買掛金-01',    1, 0, 5, 0, 0,  0, 0, NULL,           0,  0, 0, 0),
  (1, 3500, '借入金',       1, 0, 5, 0, 0,  0, 0, NULL,           2,  0, 0, 0),
  (1, 3598, '借入金',       1, 0, 5, 0, 0,  4, 1, '借入金',       0,  0, 0, 1),
  (1, 3599, '借入金',       1, 0, 5, 0, 0, 12, 2, '借入金返済',   0,  0, 0, 1),
  (1, 3600, '未払金',       1, 0, 5, 0, 0, 10, 2, '未払金支払',   3,  0, 0, 0),
  (1, 5200, '事業主借',     1, 0, 5, 0, 0,  0, 0, NULL,           4,  0, 0, 0),
  (1, 5300, '元入金',       1, 0, 5, 0, 0,  0, 0, NULL,           5,  0, 0, 0),
  (1, 5400, '所得金額',     1, 0, 0, 0, 0,  0, 0, NULL,           6,  0, 0, 0),
  (1, 5500, '売上',         1, 1, 1, 2, 1,  1, 1, '売上',         0,  1, 1, 0),
  (1, 5501, '売上-01',      1, 0, 1, 2, 1,  0, 0, NULL,           0,  0, 0, 0),
  (1, 5502, '家事消費',     1, 0, 1, 2, 1,  0, 0, NULL,           0,  0, 0, 0),
  (1, 5504, '売上-04',      1, 0, 1, 2, 1,  0, 0, NULL,           0,  0, 0, 0),
  (1, 5600, '原価56',       0, 0, 1, 2, 0,  0, 0, NULL,           0,  2, 0, 0),
  (1, 5700, '原価57',       0, 0, 1, 2, 2,  5, 2, '原価57',       0,  3, 2, 0),
  (1, 5800, '原価58',       1, 0, 1, 2, 0,  0, 0, NULL,           0,  4, 0, 0),
  (1, 5900, '経費59',       0, 0, 2, 2, 2,  6, 2, '経費59',       0,  5, 3, 0),
  (1, 6100, '経費61',       0, 0, 2, 2, 2,  7, 2, '経費61',       0,  6, 4, 0),
  (1, 7800, '経費78',       0, 0, 2, 2, 2,  8, 2, '経費78',       0,  7, 5, 0),
  (1, 8300, '経費83',       0, 0, 2, 2, 2,  9, 2, '経費83',       0,  8, 6, 0),
  (1, 8400, '引当84',       1, 0, 3, 2, 0,  0, 0, NULL,           0,  9, 0, 0),
  (1, 8600, '引当86',       1, 0, 3, 2, 0,  0, 0, NULL,           0, 10, 0, 0),
  (1, 8800, '専従者給与',   0, 0, 3, 2, 0,  0, 0, NULL,           0, 11, 7, 0),
  (1, 8900, '引当89',       0, 0, 3, 2, 0,  0, 0, NULL,           0, 12, 0, 0),
  (1, 9100, '引当91',       0, 0, 3, 2, 0,  0, 0, NULL,           0, 13, 0, 0),
  (1, 9800, '',             0, 0, 0, 0, 0,  0, 0, NULL,           0,  0, 0, 0),
  -- branch 2, real estate
  (2, 1100, '現金',         0, 0, 4, 0, 0,  0, 0, NULL,             1,  0,  0, 0),
  (2, 1200, '普通預金',     0, 0, 4, 0, 0,  0, 0, NULL,             2,  0,  0, 0),
  (2, 1298, '普通預金',     0, 0, 4, 0, 0,  4, 1, '普通預金引出',   0,  0,  0, 1),
  (2, 1299, '普通預金',     0, 0, 4, 0, 0, 14, 2, '普通預金預入',   0,  0,  0, 1),
  (2, 1400, 'その他の預金', 0, 0, 4, 0, 0,  0, 0, NULL,             3,  0,  0, 0),
  (2, 1700, '未収金',       0, 0, 4, 0, 0,  3, 1, '未収金入金',     4,  0,  0, 0),
  (2, 3200, '事業主貸',     0, 0, 4, 0, 0, 15, 2, '事業主貸',       5,  0,  0, 0),
  (2, 3300, '借入金',       1, 0, 5, 0, 0,  0, 0, NULL,             1,  0,  0, 0),
  (2, 3400, '未払金',       1, 0, 5, 0, 0, 13, 2, '未払金支払',     2,  0,  0, 0),
  (2, 3500, '保証金・敷金', 1, 0, 5, 0, 0,  0, 0, NULL,             3,  0,  0, 0),
  (2, 3598, '保証金・敷金', 1, 0, 5, 0, 0,  5, 1, '保証金・敷金入金', 0, 0,  0, 1),
  (2, 3599, '保証金・敷金', 1, 0, 5, 0, 0, 12, 2, '保証金・敷金返却', 0, 0,  0, 1),
  (2, 5200, '事業主借',     1, 0, 5, 0, 0,  0, 0, NULL,             4,  0,  0, 0),
  (2, 5300, '元入金',       1, 0, 5, 0, 0,  0, 0, NULL,             5,  0,  0, 0),
  (2, 5400, '所得金額',     1, 0, 0, 0, 0,  0, 0, NULL,             6,  0,  0, 0),
  (2, 5500, '収入55',       1, 1, 1, 2, 1,  1, 1, '収入55',         0,  1,  1, 0),
  (2, 5501, '収入55-01',    1, 0, 1, 2, 1,  0, 0, NULL,             0,  0,  0, 0),
  (2, 5600, '収入56',       1, 0, 1, 2, 1,  2, 1, '収入56',         0,  2,  2, 0),
  (2, 5700, '収入57',       1, 0, 1, 2, 1,  0, 0, NULL,             0,  3,  3, 0),
  (2, 5900, '経費59',       0, 0, 2, 2, 2,  6, 2, '経費59',         0,  4,  4, 0),
  (2, 6100, '経費61',       0, 0, 2, 2, 2,  7, 2, '経費61',         0,  5,  5, 0),
  (2, 6300, '経費63',       0, 0, 2, 2, 2,  8, 2, '経費63',         0,  6,  6, 0),
  (2, 6500, '経費65',       0, 0, 2, 2, 2,  9, 2, '経費65',         0,  7,  7, 0),
  (2, 6700, '経費67',       0, 0, 2, 2, 2, 10, 2, '経費67',         0,  8,  8, 0),
  (2, 7400, '経費74',       0, 0, 2, 2, 2, 11, 2, '経費74',         0,  9,  9, 0),
  (2, 8800, '専従者給与',   0, 0, 3, 2, 0,  0, 0, NULL,             0, 10, 10, 0),
  (2, 9800, '',             0, 0, 0, 0, 0,  0, 0, NULL,             0,  0,  0, 0);

-- The columns that follow from the above: codes split, labels = name on the lines that show it.
UPDATE MST_KAMOKU SET
  KAIINN_NO = 1, KAMOKU_CD = MKAMOKU_CD / 100, HOJYO_CD = MKAMOKU_CD % 100, KAMOKU_KISYUZAN = 0,
  KAMOKU_TAINAME = CASE WHEN KAMOKU_TAIGNO > 0 THEN KAMOKU_NAME END,
  KAMOKU_SONNAME = CASE WHEN KAMOKU_SONGNO > 0 THEN KAMOKU_NAME END,
  KAMOKU_SYUNAME = CASE WHEN KAMOKU_SYUGNO > 0 THEN KAMOKU_NAME END,
  KAMOKU_YOBI3 = 0;

-- Partners, under sub-accounts (four-digit codes); codes are unique within a branch.
INSERT INTO MST_AITESAKI VALUES
  (1, 1, 1201, 1, '銀行1',   0, NULL,    NULL),
  (1, 1, 1601, 2, '得意先1', 0, NULL,    NULL),
  (1, 1, 1601, 3, '得意先2', 0, NULL,    NULL),
  (1, 1, 3401, 4, '仕入先1', 0, NULL,    NULL),
  (1, 2, 5501, 1, '借主1',   0, '住所2', NULL),
  (1, 2, 5501, 2, '借主2',   0, '住所3', NULL);

-- Counter-accounts the account picker offers for a line's account (and sub code).
INSERT INTO MST_TAIOU VALUES
  (1, 1, 55, 0, 16), (1, 1, 55, 0, 12), (1, 1, 16, 0, 55), (1, 1, 16, 0, 12),
  (1, 1, 57, 0, 34), (1, 1, 57, 0, 12), (1, 1, 34, 0, 12), (1, 1, 59, 0, 12),
  (1, 1, 61, 0, 36), (1, 1, 32, 0, 55),
  (1, 2, 55, 0, 17), (1, 2, 55, 0, 12), (1, 2, 17, 0, 55), (1, 2, 56, 0, 12),
  (1, 2, 61, 0, 12), (1, 2, 63, 0, 34);
