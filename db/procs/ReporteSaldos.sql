-- reporte_gasolinera, TipoReporte 12 (rep_saldos.rpt):
--   Exec ReporteSaldos '<EmpresaInicial>', '<EmpresaFinal>', '<FechaHasta>', <TipoEmpresa>
-- The balance on FechaHasta (Saldo of the company's last movement up to then, 0 with none) of
-- every company of that type whose Siglas lie between the two bounds.
create or replace function dbo.ReporteSaldos(EmpresaInicial citext, EmpresaFinal citext, FechaHasta timestamp, TipoEmpresa int)
returns table (NumEmpresa int, Siglas citext, RazonSocial citext, Saldo numeric)
language sql as $$
    select e.NumEmpresa, e.Siglas, e.RazonSocial,
           coalesce((select m.Saldo from dbo.TMovs m where m.NumEmpresa = e.NumEmpresa and m.Fecha <= FechaHasta
                     order by m.Fecha desc, m.NumMov desc limit 1), 0)
    from dbo.TEmpresas e
    where e.TipoEmpresa = ReporteSaldos.TipoEmpresa and e.Siglas between EmpresaInicial and EmpresaFinal
    order by e.Siglas
$$;
