-- reporte_gasolinera, TipoReporte 31 (Relacion_Creditos_Diferencial.rpt, "Creditos y Debitos
-- de la misma empresa"):
--   Exec ReporteCreditoDiferencial '<EmpresaInicial>', '<EmpresaFinal>', '<FechaInicial>', '<FechaFinal>'
-- For every company whose Siglas lie between the bounds and that moved in the period: its payments
-- (TipoMov 0, 7, 11), its charges (1, 8, 12) and sales (3), and the difference payments - charges - sales.
create or replace function dbo.ReporteCreditoDiferencial(EmpresaInicial citext, EmpresaFinal citext, FechaInicial timestamp, FechaFinal timestamp)
returns table (NumEmpresa int, Siglas citext, RazonSocial citext, TipoEmpresa int,
               Abonos numeric, Cargos numeric, Ventas numeric, Diferencia numeric)
language sql as $$
    select e.NumEmpresa, e.Siglas, e.RazonSocial, e.TipoEmpresa, a, c, v, a - c - v
    from dbo.TEmpresas e,
         lateral (select coalesce(sum(m.Monto) filter (where m.TipoMov in (0, 7, 11)), 0) a,
                         coalesce(sum(m.Monto) filter (where m.TipoMov in (1, 8, 12)), 0) c,
                         coalesce(sum(m.Monto) filter (where m.TipoMov = 3), 0) v,
                         count(*) n
                  from dbo.TMovs m
                  where m.NumEmpresa = e.NumEmpresa and m.Fecha >= FechaInicial and m.Fecha <= FechaFinal) s
    where e.Siglas between EmpresaInicial and EmpresaFinal and s.n > 0
    order by e.Siglas
$$;
