-- 四つの辞書データベース (インストールフォルダの SourceDict.dat, CollocDict.dat, RuijiDict.dat,
-- ItaiDict.dat) の構成。どれも一つのファイルに一つの表を持つ。
-- くずし字コードは 10 桁で、先頭 3 桁が画像フォルダの名前 (Data\XXX\XXXXXXXXXX.dat)。

-- SourceDict.dat: くずし字一字ごとの出典
--   Motoji1～3: もと字 (使わない欄は空文字)、Yomi: よみ (ツールチップ)、
--   Title: 出典辞書名 (画像の上の表示、"用例辞典" は部立てを印刷しない)、Butate: 部立て、Bango: 辞書番号
CREATE TABLE SourceDict (Code VARCHAR(10) PRIMARY KEY, Motoji1 VARCHAR(64), Motoji2 VARCHAR(64),
    Motoji3 VARCHAR(64), Yomi VARCHAR(255), Title VARCHAR(64), Butate VARCHAR(64), Bango VARCHAR(16));

-- CollocDict.dat: 用例とそのよみ (用例の返り点は <一> <二> <上> <下> <レ> <一レ> と書く)
CREATE TABLE CollocDict (Yourei VARCHAR(255), Yomikata VARCHAR(255));

-- RuijiDict.dat: Key のくずし字コードに似たくずし字のコード
CREATE TABLE RuijiDict (Key VARCHAR(10), Code VARCHAR(10));

-- ItaiDict.dat: Key の文字の異体字 (Sequence の順に表示)
CREATE TABLE ItaiDict (Key VARCHAR(64), Itaiji VARCHAR(64), Sequence INTEGER);
