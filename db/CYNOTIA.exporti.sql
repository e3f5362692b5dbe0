-- Catalog "P": logos and pictures of the reports and exports (HiBrowseModul._VrniSlikoFromLogotipi),
-- by picture name. The sample layouts use none, so the table starts empty.
CREATE TABLE LOGOTIPI (
    ImeSlike VARCHAR(100) NOT NULL,
    Podatki VARBINARY(MAX)
)
GO
