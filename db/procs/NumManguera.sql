-- dbo.NumManguera(NumPosCarga, NumEs, Producto): the hose of the pump that serves the product
-- (autoservicio_visual lists it beside each self-service pump); NULL when none does.
create or replace function dbo.NumManguera(NumPosCarga int, NumEs int, Producto int) returns int
language sql stable as $$
    select case $3 when p.Producto1 then p.NumManguera1
                   when p.Producto2 then p.NumManguera2
                   when p.Producto3 then p.NumManguera3 end
    from dbo.TPosCarga p
    where p.NumPosCarga = $1 and p.NumEs = $2
$$;
