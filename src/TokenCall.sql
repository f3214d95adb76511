-- Schema and sample data of the Token Call screen (MariaDB); loaded anew by the start command.
CREATE DATABASE IF NOT EXISTS tokencall;
CREATE USER IF NOT EXISTS 'tokencall'@'127.0.0.1' IDENTIFIED BY 'tokencall';
GRANT ALL ON tokencall.* TO 'tokencall'@'127.0.0.1';
USE tokencall;
DROP TABLE IF EXISTS Tokens, CounterRooms, UserCounters;
CREATE TABLE Tokens (
    SlNo INT AUTO_INCREMENT PRIMARY KEY,
    HoCode VARCHAR(20) NOT NULL,
    TokenType VARCHAR(10) NOT NULL,
    TokenNo VARCHAR(20) NOT NULL,
    TokenDate DATE NOT NULL,
    Status CHAR(1) NOT NULL DEFAULT 'W', -- W waiting, C called, A arrived, S skipped
    RoomCode VARCHAR(20),
    CalledBy VARCHAR(20),
    SkipReason VARCHAR(120)
);
CREATE TABLE CounterRooms (
    HoCode VARCHAR(20) NOT NULL,
    RoomCode VARCHAR(20) NOT NULL,
    RoomName VARCHAR(60) NOT NULL,
    PRIMARY KEY (HoCode, RoomCode)
);
CREATE TABLE UserCounters (
    HoCode VARCHAR(20) NOT NULL,
    UserCode VARCHAR(20) NOT NULL,
    TokenType VARCHAR(10) NOT NULL,
    RoomCode VARCHAR(20) NOT NULL,
    PRIMARY KEY (HoCode, UserCode, TokenType)
);
INSERT INTO CounterRooms VALUES ('H01', 'R1', 'Counter 1'), ('H01', 'R2', 'Counter 2');
INSERT INTO Tokens (HoCode, TokenType, TokenNo, TokenDate) VALUES
    ('H01', 'OP', 'OP-001', CURDATE()), ('H01', 'OP', 'OP-002', CURDATE()), ('H01', 'OP', 'OP-003', CURDATE());
