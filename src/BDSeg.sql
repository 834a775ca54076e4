-- Base de datos de seguridad BDSeg. Column order matters: Form1 inserts without a column list.
CREATE TABLE SegLicencias (
    SegLicencias_ClaveLicencia VARCHAR(6) NOT NULL PRIMARY KEY,
    SegLicencias_NombreFiscal VARCHAR(80),
    SegLicencias_Codigo VARCHAR(8),
    SegLicencias_Observaciones VARCHAR(80)
);
