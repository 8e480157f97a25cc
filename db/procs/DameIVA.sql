-- dbo.DameIVA(fecha): the IVA rate in percent on that date (Facturas.DameIVA, factura_pv).
-- Mexico's general rate: 15 until 2009, 16 from 1 January 2010.
create or replace function dbo.DameIVA(fecha timestamp) returns numeric language sql stable as $$
    select case when fecha < timestamp '2010-01-01' then 15.0 else 16.0 end
$$;
