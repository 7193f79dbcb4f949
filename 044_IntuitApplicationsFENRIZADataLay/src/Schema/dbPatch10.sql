PRAGMA tax_year = 2019;
PRAGMA user_version = 10;
