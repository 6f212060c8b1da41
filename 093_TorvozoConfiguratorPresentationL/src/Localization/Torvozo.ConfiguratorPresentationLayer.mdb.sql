-- Torvozo.ConfiguratorPresentationLayer.mdb, the configurator window's localization database (copied beside the
-- assembly; the build makes it from this file): FormConfigurator's menu texts, domain 0, numbers as its LocalizationEnum.
CREATE TABLE LocalizedTexts (
  TextKey TEXT(255) NULL,
  Domain INTEGER NULL,
  Number INTEGER NULL,
  English MEMO NULL,
  French MEMO NULL,
  German MEMO NULL,
  Danish MEMO NULL,
  Portuguese MEMO NULL,
  Spanish MEMO NULL,
  Italian MEMO NULL,
  Japanese MEMO NULL,
  Swedish MEMO NULL,
  Norwegian MEMO NULL,
  Icelandic MEMO NULL,
  Finnish MEMO NULL
);
INSERT INTO LocalizedTexts (Domain, Number, English, French, German, Spanish, Italian) VALUES
  (0, 0, 'Application', 'Application', 'Anwendung', 'Aplicación', 'Applicazione'),
  (0, 1, 'Quit', 'Quitter', 'Beenden', 'Salir', 'Esci'),
  (0, 2, 'View', 'Affichage', 'Ansicht', 'Ver', 'Visualizza'),
  (0, 3, 'Window', 'Fenêtre', 'Fenster', 'Ventana', 'Finestra');
