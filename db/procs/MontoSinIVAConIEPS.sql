-- dbo.MontoSinIVAConIEPS(monto, cantidad, ieps, fecha): the amount without IVA, IEPS kept
-- (Facturas prints an article's unit price with it: Precio, 1, IEPS, emission date).
-- IVA is charged on the amount less its IEPS, as factura_pv computes TotalIVA.
create or replace function dbo.MontoSinIVAConIEPS(monto numeric, cantidad numeric, ieps numeric, fecha timestamp)
returns numeric language sql stable as $$
    select (monto - ieps * cantidad) / (1 + dbo.DameIVA(fecha) / 100) + ieps * cantidad
$$;
