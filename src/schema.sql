-- The tables that ExpIXDEVO reads. Dates are kept as yyyy-MM-dd text; MesMov is the period,
-- 0 for the opening, 1 to 12 for the months and 13 to 16 for the closing periods.
CREATE TABLE Conta (
    CodConta VARCHAR(20) NOT NULL PRIMARY KEY,
    TipoConta SMALLINT NOT NULL
);
CREATE TABLE Movimento (
    IdMov INTEGER NOT NULL PRIMARY KEY,
    CodConta VARCHAR(20) NOT NULL,
    DataMov VARCHAR(10) NOT NULL,
    MesMov SMALLINT NOT NULL,
    DebitoMov DECIMAL(15,2) NOT NULL,
    CreditoMov DECIMAL(15,2) NOT NULL
);
