-- dbo.PagoFactura NumEs, NumUsuario, NumSerie, NumFactura, Importe, 'Descripcion', 'Fecha' (modifica_empresa
-- modifica_empresa pays each open invoice of a company whose type changes). Pays Importe of the
-- invoice (MontoPagado) and records the payment (TipoMov 7) in TMovs on the invoice's company,
-- whose balance it raises, with the balance before and after. Returns 1 (the row count).
create or replace function dbo.PagoFactura(NumEs int, NumUsuario int, NumSerie int, NumFactura int, Importe numeric, Descripcion citext, Fecha timestamp)
returns integer language plpgsql as $$
declare
    empresa int;
    anterior numeric;
begin
    update TFacturas f set MontoPagado = f.MontoPagado + PagoFactura.Importe
    where f.NumSerie = PagoFactura.NumSerie and f.NumFactura = PagoFactura.NumFactura
    returning f.NumEmpresa into empresa;

    select e.Saldo into anterior from TEmpresas e where e.NumEmpresa = empresa for update;
    update TEmpresas e set Saldo = anterior + PagoFactura.Importe, FechaUltAbono = PagoFactura.Fecha
    where e.NumEmpresa = empresa;

    insert into TMovs (TipoMov, Fecha, FechaFact, NumEs, NumEmpresa, NumUsuario, Descripcion, Monto, SaldoAnt, Saldo, NumSerie, NumFactura)
    values (7, PagoFactura.Fecha, PagoFactura.Fecha, PagoFactura.NumEs, empresa, PagoFactura.NumUsuario, PagoFactura.Descripcion,
            PagoFactura.Importe, anterior, anterior + PagoFactura.Importe, PagoFactura.NumSerie, PagoFactura.NumFactura);
    return 1;
end $$;
