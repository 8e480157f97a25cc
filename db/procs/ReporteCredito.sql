-- reporte_gasolinera, TipoReporte 5 (Relacion_Creditos.rpt):
--   Exec ReporteCredito '<EmpresaInicial>', '<EmpresaFinal>', '<FechaHasta>'
-- The credit companies (TipoEmpresa 2) whose Siglas lie between the bounds, with their balance on
-- FechaHasta and the date of their last charge (cargo or sale) up to then.
create or replace function dbo.ReporteCredito(EmpresaInicial citext, EmpresaFinal citext, FechaHasta timestamp)
returns table (NumEmpresa int, Siglas citext, RazonSocial citext, Saldo numeric, FechaUltCargo timestamp)
language sql as $$
    select e.NumEmpresa, e.Siglas, e.RazonSocial,
           coalesce((select m.Saldo from dbo.TMovs m where m.NumEmpresa = e.NumEmpresa and m.Fecha <= FechaHasta
                     order by m.Fecha desc, m.NumMov desc limit 1), 0),
           (select max(m.Fecha) from dbo.TMovs m where m.NumEmpresa = e.NumEmpresa and m.Fecha <= FechaHasta
               and m.TipoMov in (1, 3, 8, 12))
    from dbo.TEmpresas e
    where e.TipoEmpresa = 2 and e.Siglas between EmpresaInicial and EmpresaFinal
    order by e.Siglas
$$;
