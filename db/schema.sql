-- The shop's tables that the customer window reads.
CREATE TABLE IF NOT EXISTS countries (
    id INT PRIMARY KEY,
    name VARCHAR(64) NOT NULL
);

CREATE TABLE IF NOT EXISTS zones (
    id INT PRIMARY KEY,
    country_id INT NOT NULL,
    name VARCHAR(64) NOT NULL
);

CREATE TABLE IF NOT EXISTS customers (
    id INT PRIMARY KEY AUTO_INCREMENT,
    first_name VARCHAR(64),
    last_name VARCHAR(64),
    gender CHAR(1),
    company VARCHAR(64),
    street_address VARCHAR(64),
    address_line2 VARCHAR(64),
    city VARCHAR(64),
    postcode VARCHAR(16),
    zone_id INT NOT NULL DEFAULT 0,
    country_id INT NOT NULL DEFAULT 0,
    telephone VARCHAR(32),
    fax VARCHAR(32),
    dob DATE,
    email VARCHAR(96)
);

CREATE TABLE IF NOT EXISTS address_book (
    id INT PRIMARY KEY AUTO_INCREMENT,
    customer_id INT NOT NULL,
    first_name VARCHAR(64),
    last_name VARCHAR(64),
    gender CHAR(1),
    company VARCHAR(64),
    street_address VARCHAR(64),
    address_line2 VARCHAR(64),
    city VARCHAR(64),
    postcode VARCHAR(16),
    zone_id INT NOT NULL DEFAULT 0,
    country_id INT NOT NULL DEFAULT 0
);

CREATE TABLE IF NOT EXISTS payment_methods (
    id INT PRIMARY KEY AUTO_INCREMENT,
    name VARCHAR(64)
);
