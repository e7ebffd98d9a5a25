-- The suite's databases and user. Each part's tables are in db/NNN_*.sql (CREATE TABLE IF NOT EXISTS /
-- ALTER TABLE ... ADD COLUMN IF NOT EXISTS, so that parts that share a table each add what they use).
CREATE DATABASE IF NOT EXISTS rallalin_allsports CHARACTER SET utf8mb4;
CREATE USER IF NOT EXISTS 'drasara'@'localhost' IDENTIFIED BY 'drasara';
CREATE USER IF NOT EXISTS 'drasara'@'127.0.0.1' IDENTIFIED BY 'drasara';
GRANT ALL PRIVILEGES ON *.* TO 'drasara'@'localhost';
GRANT ALL PRIVILEGES ON *.* TO 'drasara'@'127.0.0.1';
FLUSH PRIVILEGES;
