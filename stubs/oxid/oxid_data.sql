-- Stand-in for the OXID eShop database: the few rows ShopConnectOXID expects a shop to have
-- (shop row with its version, the oxconfig entry it reads, countries, states, payments,
-- delivery sets, user groups). Not OXID's own demo data. No articles, customers or orders:
-- the program uploads articles, categories and manufacturers itself.
-- Load after oxid_schema.sql, e.g.  mysql oxid < oxid_data.sql

SET NAMES utf8;
SET SESSION sql_mode = '';

-- The program reads OXVERSION of the first row (Get_OX_Version: "6.2.0" gives 620) and the
-- shop ids (OXID, OXNAME) for the shop choice; shop id 1 is the OXBASISSHOPID to set.
INSERT INTO oxshops (OXID, OXACTIVE, OXNAME, OXEDITION, OXVERSION, OXCOMPANY, OXURL) VALUES
(1, 1, 'OXID eShop', 'EE', '6.2.0', 'Testshop', 'http://127.0.0.1:8088/');

-- Order folders (AblaufBestellStatusCheck): a PHP-serialised array, stored with ENCODE and the
-- shop's config key, read back with DECODE(oxvarvalue, 'fq45QS09_fqyx09239QQ').
INSERT INTO oxconfig (OXID, OXSHOPID, OXMODULE, OXVARNAME, OXVARTYPE, OXVARVALUE) VALUES
('scoconfigaorderfolder00000000001', 1, '', 'aOrderfolder', 'aarr',
 ENCODE('a:3:{s:15:"ORDERFOLDER_NEW";s:7:"#0000FF";s:20:"ORDERFOLDER_FINISHED";s:7:"#0A9E18";s:20:"ORDERFOLDER_PROBLEMS";s:7:"#FF0000";}', 'fq45QS09_fqyx09239QQ'));

-- Countries: OXUNNUM3 is the numeric ISO code the program matches with büro+'s LandNr
-- (276 = Germany); OXSHORTDESC 'Europa' marks the EU countries abroad.
INSERT INTO oxcountry (OXID, OXACTIVE, OXTITLE, OXISOALPHA2, OXISOALPHA3, OXUNNUM3, OXVATINPREFIX, OXORDER, OXSHORTDESC, OXTITLE_1, OXSHORTDESC_1, OXVATSTATUS) VALUES
('a7c40f631fc920687.20179984', 1, 'Deutschland', 'DE', 'DEU', '276', 'DE', 1, 'EU1', 'Germany', 'EU1', 1),
('a7c40f6320aeb2ec2.72885259', 1, 'Österreich', 'AT', 'AUT', '040', 'AT', 2, 'Europa', 'Austria', 'Europe', 1),
('a7c40f6321c6f6109.43859248', 1, 'Schweiz', 'CH', 'CHE', '756', 'CH', 3, 'Rest Europa', 'Switzerland', 'Rest of Europe', 0),
('oxcountry_fr', 1, 'Frankreich', 'FR', 'FRA', '250', 'FR', 4, 'Europa', 'France', 'Europe', 1),
('oxcountry_it', 1, 'Italien', 'IT', 'ITA', '380', 'IT', 5, 'Europa', 'Italy', 'Europe', 1),
('oxcountry_nl', 1, 'Niederlande', 'NL', 'NLD', '528', 'NL', 6, 'Europa', 'Netherlands', 'Europe', 1),
('oxcountry_gb', 1, 'Vereinigtes Königreich', 'GB', 'GBR', '826', 'GB', 7, 'Rest Europa', 'United Kingdom', 'Rest of Europe', 0),
('oxcountry_us', 1, 'Vereinigte Staaten von Amerika', 'US', 'USA', '840', '', 8, 'Rest Welt', 'United States', 'Rest of the world', 0);

INSERT INTO oxstates (OXID, OXCOUNTRYID, OXACTIVE, OXTITLE, OXISOALPHA2, OXTITLE_1) VALUES
('CA', 'oxcountry_us', 1, 'Kalifornien', 'CA', 'California'),
('NY', 'oxcountry_us', 1, 'New York', 'NY', 'New York');

-- Payment methods (the program offers them for the mapping to büro+'s Zahlungsarten).
INSERT INTO oxpayments (OXID, OXACTIVE, OXDESC, OXADDSUM, OXADDSUMTYPE, OXTOAMOUNT, OXDESC_1, OXSORT) VALUES
('oxempty', 1, 'Keine Zahlung nötig', 0, 'abs', 0, 'No payment needed', 0),
('oxidpayadvance', 1, 'Vorauskasse', 0, 'abs', 1000000, 'Cash in advance', 1),
('oxidinvoice', 1, 'Rechnung', 0, 'abs', 1000000, 'Invoice', 2),
('oxiddebitnote', 1, 'Bankeinzug/Lastschrift', 0, 'abs', 1000000, 'Direct debit', 3),
('oxidcashondel', 1, 'Nachnahme', 7.5, 'abs', 1000000, 'Cash on delivery', 4);

-- Delivery sets (mapped to büro+'s Versandarten; pickup for the "Abholung" mapping).
INSERT INTO oxdeliveryset (OXID, OXSHOPID, OXACTIVE, OXTITLE, OXTITLE_1, OXPOS) VALUES
('oxidstandard', 1, 1, 'Standard', 'Standard', 1),
('oxidpickup', 1, 1, 'Selbstabholung', 'Pick-up', 2);

-- User groups; oxidpricea/b/c are the price groups the program assigns to büro+ price levels.
INSERT INTO oxgroups (OXID, OXACTIVE, OXTITLE, OXTITLE_1) VALUES
('oxidadmin', 1, 'Shop-Admin', 'Shop admin'),
('oxidcustomer', 1, 'Kunde', 'Customer'),
('oxidnewcustomer', 1, 'Neukunde', 'New customer'),
('oxidforeigncustomer', 1, 'Auslandskunde', 'Foreign customer'),
('oxiddealer', 1, 'Händler', 'Dealer'),
('oxidnewsletter', 1, 'Newsletter-Abonnenten', 'Newsletter subscribers'),
('oxidpricea', 1, 'Preis A', 'Price A'),
('oxidpriceb', 1, 'Preis B', 'Price B'),
('oxidpricec', 1, 'Preis C', 'Price C');
