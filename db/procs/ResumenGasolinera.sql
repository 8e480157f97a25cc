-- reporte_gasolinera, TipoReporte 1 / Resumen 1 (res_gas.rpt):
--   Exec ResumenGasolinera <NumEs>, '<FechaInicial>', '<FechaFinal>'
-- The station's summary for the period: per movement type, how many movements, volume and amount.
create or replace function dbo.ResumenGasolinera(NumEs int, FechaInicial timestamp, FechaFinal timestamp)
returns table (TipoMov int, Descripcion citext, Movimientos int, Volumen numeric, Monto numeric)
language sql as $$
    select t.TipoMov, t.Descripcion, count(*)::int, sum(m.Volumen), sum(m.Monto)
    from dbo.TMovs m join dbo.TTipoMov t on t.TipoMov = m.TipoMov
    where m.NumEs = ResumenGasolinera.NumEs and m.Fecha >= FechaInicial and m.Fecha <= FechaFinal
    group by t.TipoMov, t.Descripcion
    order by t.TipoMov
$$;
