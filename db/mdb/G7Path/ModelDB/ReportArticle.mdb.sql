-- The article-book report database of 073_GGArticle (GARTI.ReportDBPath, DSN REPARTICLE), written
-- through GMDBDAO by GMRArticleBook and read by the ArticleBook report.
CREATE TABLE ArticleBook (
  Code VARCHAR(20) NULL,
  Label VARCHAR(64) NULL,
  StorageDate DATETIME NULL,
  TicketCode VARCHAR(20) NULL,
  StatusCode VARCHAR(5) NULL,
  ModelCode VARCHAR(5) NULL,
  MarqueCode VARCHAR(5) NULL,
  SiteCode VARCHAR(5) NULL,
  Size VARCHAR(20) NULL,
  Price DOUBLE NULL,
  Col1 VARCHAR(64) NULL,
  Col2 VARCHAR(64) NULL,
  Col3 VARCHAR(64) NULL,
  Col4 VARCHAR(64) NULL
);
