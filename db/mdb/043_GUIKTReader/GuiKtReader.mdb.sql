-- GuiKtReader.mdb, 043_GUIKTReader's message database beside its exe (CMessage in God.vb): one text
-- per domain and code in a column per language of Global.Languages.
CREATE TABLE Message (
  Domain INTEGER NOT NULL,
  Code INTEGER NOT NULL,
  French MEMO NULL,
  English MEMO NULL,
  Spanish MEMO NULL,
  Catalan MEMO NULL,
  PRIMARY KEY (Domain, Code)
);
