-- Tables that the settlement screen reads and writes.
CREATE TABLE IF NOT EXISTS clientes (
    id              serial PRIMARY KEY,
    apellido_nombre text NOT NULL,
    nro_doc         text,
    cuit            text,
    telefono        text,
    cbu             text,
    nro_tarjeta     text,
    convenio        text,
    cuenta_convenio text,
    vendedor        text
);

CREATE TABLE IF NOT EXISTS facturas (
    id         serial PRIMARY KEY,
    cliente_id integer NOT NULL REFERENCES clientes (id),
    saldo      numeric(14, 2) NOT NULL
);

CREATE TABLE IF NOT EXISTS cobros (
    id         serial PRIMARY KEY,
    factura_id integer NOT NULL REFERENCES facturas (id),
    fecha      date NOT NULL,
    importe    numeric(14, 2) NOT NULL,
    revertido  boolean NOT NULL DEFAULT false
);

CREATE TABLE IF NOT EXISTS saldos_a_favor (
    id         serial PRIMARY KEY,
    cliente_id integer NOT NULL REFERENCES clientes (id),
    factura_id integer NOT NULL REFERENCES facturas (id),
    fecha      date NOT NULL,
    importe    numeric(14, 2) NOT NULL
);

CREATE TABLE IF NOT EXISTS libro_diario (
    id         serial PRIMARY KEY,
    fecha      date NOT NULL,
    cuenta     text NOT NULL,
    debe       numeric(14, 2) NOT NULL DEFAULT 0,
    haber      numeric(14, 2) NOT NULL DEFAULT 0,
    factura_id integer REFERENCES facturas (id)
);
