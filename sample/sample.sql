-- Sample rows for the README's start: one device with three customizations, settings, a start-up tip.
-- The check URL points at the update-server stand-in (stubs/UpdateServer) on 127.0.0.1:8090.
INSERT INTO xperiasettings VALUES ('dataonline','1'),('showfavbutton','1'),('showaddcustbutton','1'),('showcheckallwarning','1'),
  ('minutestorecheck','0'),('minutestocheckitemindata','60'),('maximumerrordays','7'),('disableprogram','0'),('maxfavs','10'),
  ('debug','1'),('showLogo','1'),('showstats','1'),('showtoolsmenu','1'),('addostostats','1'),
  ('sendmailiffeedback','1'),('supportmail','support@localhost'),('supportmailserver','127.0.0.1'),('supportmailusername','xuc'),('supportmailpass','xuc');
INSERT INTO xperiadevice (device, fullname) VALUES ('C2105','Xperia L'),('C6603','Xperia Z');
INSERT INTO xperiaurl (url) VALUES ('http://127.0.0.1:8090/fuas/check?model=C2105&cdfid=');
INSERT INTO xperiacountry (country) VALUES ('Germany'),('United Kingdom');
INSERT INTO xperiabranding (branding) VALUES ('Generic'),('Vodafone');
INSERT INTO xperiadata (device, country, branding, custnr, url) VALUES (1,1,1,'1270-1234',1),(1,2,2,'1271-5678',1),(1,2,1,'1272-0000',1),(2,1,1,'1290-0001',1);
INSERT INTO xperiadatafiles VALUES ('C6603','http://127.0.0.1:8090/C6603.csv','2024-06-01',1,0);
INSERT INTO xperiastartuptips (tip) VALUES ('Right-click a row and choose Set/unset favourite to check only your favourites.');
INSERT INTO xperiaxdalink VALUES (1,'https://forum.example/xperia-l');
INSERT INTO xperialinks VALUES ('Flash tool','https://tools.example/flashtool');
INSERT INTO xperiacheckerupdates VALUES ('1.0.0.0','First release','https://downloads.example/xuc',1,0);
INSERT INTO xperiacredits VALUES ('Norsaza','Program',1),('Testers','Testing',0);
INSERT INTO xperiafirmware (device, version, link, description, nick) VALUES ('C2105','15.3.A.1.17','https://files.example/C2105_15.3.A.1.17.ftf','Generic DE','norsaza');
