-- reporte_remoto, TipoReporte 14 (Bitacora_remoto.rpt):
--   Exec dbo.BitacoraCombinada @FechaInicial, @FechaFinal, <NumEmpresa>, @BitacoraCombinada
-- The company's log for the period: its movements with driver, vehicle, product and mileage,
-- those whose description holds the given text (all when it is empty).
create or replace function dbo.BitacoraCombinada(FechaInicial timestamp, FechaFinal timestamp, NumEmpresa int, BitacoraCombinada citext)
returns table (Fecha timestamp, NumMov int, TipoMov citext, Conductor citext, Placas citext,
               Producto citext, Descripcion citext, Volumen numeric, Monto numeric, Kilometraje numeric)
language sql as $$
    select m.Fecha, m.NumMov, t.Descripcion, c.SobreNombre, v.Placas, p.Descripcion, m.Descripcion,
           m.Volumen, m.Monto, m.Kilometraje
    from dbo.TMovs m
         join dbo.TTipoMov t on t.TipoMov = m.TipoMov
         left join dbo.TConductores c on c.NumConductor = m.NumConductor
         left join dbo.TVehiculos v on v.NumVehiculo = m.NumVehiculo
         left join dbo.TProductos p on p.Producto = m.Producto
    where m.NumEmpresa = BitacoraCombinada.NumEmpresa and m.Fecha >= FechaInicial and m.Fecha <= FechaFinal
      and m.Descripcion like '%' || coalesce(BitacoraCombinada.BitacoraCombinada, '') || '%'
    order by m.Fecha, m.NumMov
$$;
