-- reporte_gasolinera, TipoReporte 28 summary (EntradasSalidas_res.rpt):
--   Exec ReporteEntradasSalidas '<FechaInicial>', '<FechaFinal>'
-- Per product, the stock that came in (purchases, TipoEntradaSalida 3) and went out (returns, 4)
-- in the period, from TEntradasSalidas (written by the shop's purchases and returns).
create or replace function dbo.ReporteEntradasSalidas(FechaInicial timestamp, FechaFinal timestamp)
returns table (Producto int, Descripcion citext, Entradas numeric, Salidas numeric)
language sql as $$
    select p.Producto, p.Descripcion,
           coalesce(sum(es.Cantidad) filter (where es.TipoEntradaSalida = 3), 0),
           coalesce(sum(es.Cantidad) filter (where es.TipoEntradaSalida = 4), 0)
    from dbo.TEntradasSalidas es join dbo.TProductos p on p.Producto = es.Producto
    where es.Fecha >= FechaInicial and es.Fecha <= FechaFinal
    group by p.Producto, p.Descripcion
    order by p.Producto
$$;
