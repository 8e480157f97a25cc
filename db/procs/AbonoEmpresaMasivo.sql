-- dbo.AbonoEmpresaMasivo NumEs, NumEmpresa, NumUsuario, 'Fecha', Importe, 'Descripcion' (modifica_empresa
-- modifica_empresa brings a negative balance to zero). Records the credit (TipoMov 0) in TMovs with
-- the company's balance before and after, and raises the balance by Importe. Returns 1.
create or replace function dbo.AbonoEmpresaMasivo(NumEs int, NumEmpresa int, NumUsuario int, Fecha timestamp, Importe numeric, Descripcion citext)
returns integer language plpgsql as $$
declare
    anterior numeric;
begin
    select e.Saldo into anterior from TEmpresas e where e.NumEmpresa = AbonoEmpresaMasivo.NumEmpresa for update;
    update TEmpresas e set Saldo = anterior + AbonoEmpresaMasivo.Importe, FechaUltAbono = AbonoEmpresaMasivo.Fecha
    where e.NumEmpresa = AbonoEmpresaMasivo.NumEmpresa;

    insert into TMovs (TipoMov, Fecha, FechaFact, NumEs, NumEmpresa, NumUsuario, Descripcion, Monto, SaldoAnt, Saldo)
    values (0, AbonoEmpresaMasivo.Fecha, AbonoEmpresaMasivo.Fecha, AbonoEmpresaMasivo.NumEs, AbonoEmpresaMasivo.NumEmpresa,
            AbonoEmpresaMasivo.NumUsuario, AbonoEmpresaMasivo.Descripcion, AbonoEmpresaMasivo.Importe, anterior,
            anterior + AbonoEmpresaMasivo.Importe);
    return 1;
end $$;
