DROP TABLE IF EXISTS NewsLink, NewsContent, NewsCategory, NewsSection, Shop;
CREATE TABLE NewsSection (SectionID INT PRIMARY KEY, SectionTitle VARCHAR(200) NOT NULL);
CREATE TABLE NewsCategory (CategoryID INT PRIMARY KEY, SectionID INT NOT NULL, CategoryTitle VARCHAR(200) NOT NULL);
CREATE TABLE Shop (ShopID INT PRIMARY KEY, ShopName VARCHAR(200) NOT NULL);
CREATE TABLE NewsContent (ContentID INT PRIMARY KEY, Title VARCHAR(255) NOT NULL, Description TEXT NOT NULL, Detail MEDIUMTEXT NOT NULL,
  SectionID INT NOT NULL, CategoryID INT NOT NULL, StartPublished DATE NOT NULL, FinishPublished DATE NULL,
  Published TINYINT NOT NULL, UpdateStaffID INT NOT NULL, Deleted TINYINT NOT NULL);
CREATE TABLE NewsLink (ContentID INT NOT NULL, ShopID INT NOT NULL, PRIMARY KEY (ContentID, ShopID));
INSERT INTO NewsSection VALUES (1, 'Promotions'), (2, 'Staff');
INSERT INTO NewsCategory VALUES (1, 1, 'New menu'), (2, 1, 'Discounts'), (3, 2, 'Training');
INSERT INTO Shop VALUES (1, 'Siam Square'), (2, 'Silom'), (3, 'Chiang Mai');
