-- The pressure limits of each refrigerant that ValidationManager.Validate_Pressure reads:
-- one row a refrigerant (Ref, as 'R-22'), a _Min and a _Max column for each pressure unit.
CREATE TABLE Validate_MinMaxPressure (
    Ref TEXT PRIMARY KEY,
    PSI_Min REAL,
    PSI_Max REAL,
    BAR_Min REAL,
    BAR_Max REAL
);
