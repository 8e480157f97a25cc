-- reporte_gasolinera, TipoReporte 1 / Resumen 3 and TipoReporte 17 (Resumen_Operacion.rpt,
-- rep_totalizador.rpt): Exec ReporteTotalizadoresCoves '<FechaInicial>', '<FechaFinal>'
-- runs right after the page fills TPosCargaASP with the station's positions and their products.
-- For each of those position/product rows: the first and last totalizer read in the period and
-- the volume and amount sold there.
create or replace function dbo.ReporteTotalizadoresCoves(FechaInicial timestamp, FechaFinal timestamp)
returns table (NumEs int, NumPosCarga int, Producto int, DescProd citext,
               TotalizadorInicial numeric, TotalizadorFinal numeric, Volumen numeric, Monto numeric)
language sql as $$
    select p.NumEs, p.NumPosCarga, p.Producto, p.DescProd,
           (select m.Totalizador - m.Volumen from dbo.TMovs m where m.NumEs = p.NumEs and m.NumPosCarga = p.NumPosCarga
               and m.Producto = p.Producto and m.Fecha between FechaInicial and FechaFinal order by m.Fecha, m.NumMov limit 1),
           (select m.Totalizador from dbo.TMovs m where m.NumEs = p.NumEs and m.NumPosCarga = p.NumPosCarga
               and m.Producto = p.Producto and m.Fecha between FechaInicial and FechaFinal order by m.Fecha desc, m.NumMov desc limit 1),
           coalesce((select sum(m.Volumen) from dbo.TMovs m where m.NumEs = p.NumEs and m.NumPosCarga = p.NumPosCarga
               and m.Producto = p.Producto and m.Fecha between FechaInicial and FechaFinal), 0),
           coalesce((select sum(m.Monto) from dbo.TMovs m where m.NumEs = p.NumEs and m.NumPosCarga = p.NumPosCarga
               and m.Producto = p.Producto and m.Fecha between FechaInicial and FechaFinal), 0)
    from dbo.TPosCargaASP p
    order by p.NumPosCarga, p.Producto
$$;
