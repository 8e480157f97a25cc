-- reporte_gasolinera, TipoReporte 6 (Relacion_Debitos.rpt / Relacion_Debitos_UNAM.rpt):
--   Exec ReporteDebito '<EmpresaInicial>', '<EmpresaFinal>', '<FechaInicial>', '<FechaFinal>', <SepararCargosdeConsumos>
-- The debit companies (TipoEmpresa 1) whose Siglas lie between the bounds: balance before the
-- period, payments (0, 7, 11), charges (1, 8, 12), consumption (sales, 3) and final balance. With
-- SepararCargosdeConsumos = 1 charges and consumption are apart; otherwise Cargos holds both and
-- Consumos is 0.
create or replace function dbo.ReporteDebito(EmpresaInicial citext, EmpresaFinal citext, FechaInicial timestamp, FechaFinal timestamp, SepararCargosdeConsumos int)
returns table (NumEmpresa int, Siglas citext, RazonSocial citext, SaldoInicial numeric,
               Abonos numeric, Cargos numeric, Consumos numeric, SaldoFinal numeric)
language sql as $$
    select e.NumEmpresa, e.Siglas, e.RazonSocial, si, a,
           case when SepararCargosdeConsumos = 1 then c else c + v end,
           case when SepararCargosdeConsumos = 1 then v else 0 end,
           si + a - c - v
    from dbo.TEmpresas e,
         lateral (select coalesce((select m.Saldo from dbo.TMovs m where m.NumEmpresa = e.NumEmpresa and m.Fecha < FechaInicial
                                   order by m.Fecha desc, m.NumMov desc limit 1), 0) si) b,
         lateral (select coalesce(sum(m.Monto) filter (where m.TipoMov in (0, 7, 11)), 0) a,
                         coalesce(sum(m.Monto) filter (where m.TipoMov in (1, 8, 12)), 0) c,
                         coalesce(sum(m.Monto) filter (where m.TipoMov = 3), 0) v
                  from dbo.TMovs m
                  where m.NumEmpresa = e.NumEmpresa and m.Fecha >= FechaInicial and m.Fecha <= FechaFinal) s
    where e.TipoEmpresa = 1 and e.Siglas between EmpresaInicial and EmpresaFinal
    order by e.Siglas
$$;
