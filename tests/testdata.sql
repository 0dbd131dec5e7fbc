-- The tests' own rows (shop 901, document 9001), loaded by test.sh into the database of schema.sql.
USE inventory;
DELETE FROM material WHERE MaterialID BETWEEN 90100 AND 90199;
DELETE FROM prefinishstandardmaterial WHERE PrefinishMaterialID BETWEEN 90100 AND 90199;
DELETE FROM prefinishdocument WHERE ShopID = 901;
DELETE FROM prefinishdocdetail WHERE ShopID = 901;
INSERT INTO material VALUES (90101, 'PF-901A', 'Curry paste', 'kg'), (90102, 'PF-901B', 'Sauce & Dip', 'kg'),
  (90111, 'RM-901-1', 'Chili', 'kg'), (90112, 'RM-901-2', 'Garlic', 'kg'), (90113, 'RM-901-3', 'Salt <fine>', 'bag');
INSERT INTO prefinishstandardmaterial VALUES (90101, 90111, 0.25), (90101, 90112, 0.5), (90102, 90112, 1.5), (90102, 90113, 0.125);
INSERT INTO prefinishdocument VALUES (9001, 901);
INSERT INTO prefinishdocdetail VALUES (9001, 901, 90101, 4), (9001, 901, 90102, 3);
