-- dbo.CorteTurnoPC NumEs, NumUsuario, 'Descripcion', 'FechaHasta' (corte_turno_pc2, Aplicar
-- Corte). The page has just put the pumps to cut, one row per pump and product with the pump's last
-- cut date, in TPosCargaASP, inside the same transaction. The procedure records the shift cut (open,
-- CorteCerrado = 0, until its dispatchers are settled), its details per dispatcher (money) and per
-- dispatcher and product (sales), marks the sales it takes (TipoMov 2 and 3 of those pumps and
-- products since their last cut, before FechaHasta, not yet cut) with the cut's number, and moves the
-- pumps' cut date to FechaHasta. Returns the number of sales cut (ExecuteNonQuery's row count).
create or replace function dbo.CorteTurnoPC(NumEs int, NumUsuario int, Descripcion citext, FechaHasta timestamp)
returns integer language plpgsql as $$
declare
    corte int;
    cuantos int;
begin
    insert into TCortesTurnoPC (Fecha, NumEs, NumUsuario, Descripcion, CorteCerrado)
    values (CorteTurnoPC.FechaHasta, CorteTurnoPC.NumEs, CorteTurnoPC.NumUsuario, CorteTurnoPC.Descripcion, 0)
    returning NumCorteTurno into corte;

    update TMovs m set NumCorteTurno = corte
    where m.NumCorteTurno = 0 and m.TipoMov in (2, 3) and m.NumEs = CorteTurnoPC.NumEs
      and m.Fecha < CorteTurnoPC.FechaHasta
      and exists (select 1 from TPosCargaASP a
                  where a.NumEs = m.NumEs and a.NumPosCarga = m.NumPosCarga
                    and a.Producto = m.Producto and m.Fecha >= a.FechaCorte);
    get diagnostics cuantos = row_count;

    insert into TCortesTurnoDetalles (NumCorteTurno, NumDespachador, NumDetalleCorteTurno, R, Monto, MontoR)
    select corte, m.NumDespachador, 1, 0, sum(m.Monto), 0
    from TMovs m where m.NumCorteTurno = corte
    group by m.NumDespachador;

    insert into TCortesTurnoDetallesDesp (NumCorteTurno, Producto, NumDespachador, R, VolumenR, MontoR, VentaTotal)
    select corte, m.Producto, m.NumDespachador, 0, 0, 0, sum(m.Monto)
    from TMovs m where m.NumCorteTurno = corte
    group by m.Producto, m.NumDespachador;

    update TPosCarga p set FechaCorte = CorteTurnoPC.FechaHasta
    where exists (select 1 from TPosCargaASP a where a.NumEs = p.NumEs and a.NumPosCarga = p.NumPosCarga);

    return cuantos;
end $$;
