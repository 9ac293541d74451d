-- Invoice rows, as InvoiceRow.getsqlinsert writes them (MySQL / MariaDB).
CREATE TABLE main (
  customer_id VARCHAR(50),
  itemid VARCHAR(50),
  path VARCHAR(255),
  pathdesc VARCHAR(255),
  price DECIMAL(12,2),
  quantity INT,
  discountabs DECIMAL(12,2),
  discountperc DECIMAL(12,2),
  currency VARCHAR(10),
  generated DATE,
  vat DOUBLE,
  stations TEXT,
  type INT
);
