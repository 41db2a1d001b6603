-- Stand-in CMS databases for tests and manual runs; not part of the program.
-- The CMS tables the program's jobs touch, in their plainest working form, for MariaDB:
--   cms_dede     a DedeCMS site   (prefix "dede"): dede_arctype, dede_scores, dede_pur
--   cms_phpcms   a PHPCMS site    (prefix "v9"):   v9_category
-- and the account cms / cms (from localhost and 127.0.0.1) with every right on cms_%.
-- Loading it again resets these tables to the seed rows below.
--
-- Form2 (创建栏目) inserts '' into the AUTO_INCREMENT ids, so the server runs with
-- sql_mode='' (.ci/run starts mysqld with it; the line below sets it on a server started
-- some other way, for new connections).
SET GLOBAL sql_mode = '';
SET SESSION sql_mode = '';
SET NAMES utf8mb4;

-- ---------------------------------------------------------------------------------------
-- DedeCMS
-- ---------------------------------------------------------------------------------------
CREATE DATABASE IF NOT EXISTS cms_dede CHARACTER SET utf8mb4 COLLATE utf8mb4_general_ci;
USE cms_dede;

-- Categories. Form2.vb dede(): VALUES('', parent, top, name, pinyin, '0', description,
-- keywords, keywords, parent, name), where parent and top are '0' at the top or the ids of
-- the parent's and the top category's rows.
-- The stand-in web server (stubs/WebStub, CmsSite.vb) resolves reid to an id for the
-- category list: a number is an id, any other text is looked up as a typename.
DROP TABLE IF EXISTS dede_arctype;
CREATE TABLE dede_arctype (
  id          INT NOT NULL AUTO_INCREMENT PRIMARY KEY,
  reid        VARCHAR(100) NOT NULL DEFAULT '0',   -- parent: id, or the parent's typename
  topid       VARCHAR(100) NOT NULL DEFAULT '0',   -- top category: id or typename
  typename    VARCHAR(100) NOT NULL DEFAULT '',
  typedir     VARCHAR(200) NOT NULL DEFAULT '',    -- directory (pinyin of the name)
  ishidden    VARCHAR(10)  NOT NULL DEFAULT '0',
  description VARCHAR(255) NOT NULL DEFAULT '',
  keywords    VARCHAR(255) NOT NULL DEFAULT '',
  seokeywords VARCHAR(255) NOT NULL DEFAULT '',
  parentname  VARCHAR(100) NOT NULL DEFAULT '0',
  seotitle    VARCHAR(100) NOT NULL DEFAULT ''
) ENGINE=InnoDB DEFAULT CHARSET=utf8mb4;

INSERT INTO dede_arctype VALUES
  (1, '0', '0', '女装', 'nvzhuang', '0', '女装栏目', '女装,连衣裙,T恤', '女装,连衣裙,T恤', '0', '女装'),
  (2, '0', '0', '数码', 'shuma', '0', '数码栏目', '数码,手机,耳机', '数码,手机,耳机', '0', '数码'),
  (3, '1', '1', '连衣裙', 'lianyiqun', '0', '连衣裙栏目', '连衣裙,女装', '连衣裙,女装', '女装', '连衣裙'),
  (4, '1', '1', 'T恤', 'txu', '0', 'T恤栏目', 'T恤,女装', 'T恤,女装', '女装', 'T恤'),
  (5, '2', '2', '手机', 'shouji', '0', '手机栏目', '手机,数码', '手机,数码', '数码', '手机'),
  (6, '2', '2', '耳机', 'erji', '0', '耳机栏目', '耳机,数码', '耳机,数码', '数码', '耳机');

-- Member ranks; Form2.vb dede() adds one row per new category: VALUES(name, name, name).
DROP TABLE IF EXISTS dede_scores;
CREATE TABLE dede_scores (
  titles   VARCHAR(100) NOT NULL DEFAULT '',
  icon     VARCHAR(100) NOT NULL DEFAULT '',
  integral VARCHAR(100) NOT NULL DEFAULT ''
) ENGINE=InnoDB DEFAULT CHARSET=utf8mb4;

-- Publishing parameters that AddMission (Runing.AddTask.vb) reads with
-- "SELECT * FROM <prefix>_pur WHERE ptype='...'":
--   system type 1: ptype '哇嘎2.0'  rows pname '起始符' / '终止符', value in tag
--                  (image folder start, and its PHP date format: MediasDir / AddonSavetype);
--                  ptype '获取站点' first row, columns 起始符 / 终止符
--                  (channel type id and content field: ChannelTypeid / AddTable);
--   system type 3: ptype '网站搜集优酷网' first row, its first column (pname, the link
--                  parameter name that MediasDir is built from).
-- Hence the two extra columns named 起始符 and 终止符 beside pname / tag / ptype.
DROP TABLE IF EXISTS dede_pur;
CREATE TABLE dede_pur (
  pname  VARCHAR(100) NOT NULL DEFAULT '',
  tag    VARCHAR(255) NOT NULL DEFAULT '',
  ptype  VARCHAR(100) NOT NULL DEFAULT '',
  `起始符` VARCHAR(255) NOT NULL DEFAULT '',
  `终止符` VARCHAR(255) NOT NULL DEFAULT ''
) ENGINE=InnoDB DEFAULT CHARSET=utf8mb4;

INSERT INTO dede_pur (pname, tag, ptype, `起始符`, `终止符`) VALUES
  ('起始符', '/uploads/allimg/', '哇嘎2.0', '', ''),
  ('终止符', 'ymd', '哇嘎2.0', '', ''),
  ('站点', '默认站点', '获取站点', '1', 'body'),
  ('vid', 'http://v.youku.com/v_show/', '网站搜集优酷网', '', '');

-- ---------------------------------------------------------------------------------------
-- PHPCMS
-- ---------------------------------------------------------------------------------------
CREATE DATABASE IF NOT EXISTS cms_phpcms CHARACTER SET utf8mb4 COLLATE utf8mb4_general_ci;
USE cms_phpcms;

-- Categories. Form2.vb phpcms(): VALUES('', parent, name, pinyin, 'html_name', keywords,
-- name), parent '0' at the top or the parent's catid.
DROP TABLE IF EXISTS v9_category;
CREATE TABLE v9_category (
  catid    INT NOT NULL AUTO_INCREMENT PRIMARY KEY,
  parentid VARCHAR(100) NOT NULL DEFAULT '0',   -- parent: id, or the parent's catname
  catname  VARCHAR(100) NOT NULL DEFAULT '',
  catdir   VARCHAR(200) NOT NULL DEFAULT '',    -- directory (pinyin of the name)
  urlrule  VARCHAR(100) NOT NULL DEFAULT '',
  keywords VARCHAR(255) NOT NULL DEFAULT '',
  title    VARCHAR(100) NOT NULL DEFAULT ''
) ENGINE=InnoDB DEFAULT CHARSET=utf8mb4;

INSERT INTO v9_category VALUES
  (1, '0', '家居', 'jiaju', 'html_name', '家居,床品,收纳', '家居'),
  (2, '0', '美妆', 'meizhuang', 'html_name', '美妆,口红,面膜', '美妆'),
  (3, '1', '床品', 'chuangpin', 'html_name', '床品,家居', '床品'),
  (4, '1', '收纳', 'shouna', 'html_name', '收纳,家居', '收纳'),
  (5, '2', '口红', 'kouhong', 'html_name', '口红,美妆', '口红'),
  (6, '2', '面膜', 'mianmo', 'html_name', '面膜,美妆', '面膜');

-- ---------------------------------------------------------------------------------------
-- Account
-- ---------------------------------------------------------------------------------------
CREATE USER IF NOT EXISTS 'cms'@'localhost' IDENTIFIED BY 'cms';
CREATE USER IF NOT EXISTS 'cms'@'127.0.0.1' IDENTIFIED BY 'cms';
ALTER USER 'cms'@'localhost' IDENTIFIED BY 'cms';
ALTER USER 'cms'@'127.0.0.1' IDENTIFIED BY 'cms';
GRANT ALL PRIVILEGES ON `cms\_%`.* TO 'cms'@'localhost';
GRANT ALL PRIVILEGES ON `cms\_%`.* TO 'cms'@'127.0.0.1';
FLUSH PRIVILEGES;
