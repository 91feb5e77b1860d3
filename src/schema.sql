CREATE TABLE IF NOT EXISTS opvisit (
    vscode text PRIMARY KEY,
    hocode text NOT NULL,
    opdcode text NOT NULL,
    visitdate date NOT NULL,
    patientcode text NOT NULL,
    patientname text NOT NULL,
    doctorcode text,
    status text NOT NULL CHECK (status IN ('Arrived', 'Consulted')),
    roomcode text,
    assignedby text
);
