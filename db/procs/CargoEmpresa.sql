-- dbo.CargoEmpresa NumEs, NumEmpresa, NumUsuario, 'Fecha', Importe, 'Descripcion' (modifica_empresa
-- modifica_empresa brings a positive balance to zero). Records the charge (TipoMov 1) in TMovs with
-- the company's balance before and after, and lowers the balance by Importe. Returns 1.
create or replace function dbo.CargoEmpresa(NumEs int, NumEmpresa int, NumUsuario int, Fecha timestamp, Importe numeric, Descripcion citext)
returns integer language plpgsql as $$
declare
    anterior numeric;
begin
    select e.Saldo into anterior from TEmpresas e where e.NumEmpresa = CargoEmpresa.NumEmpresa for update;
    update TEmpresas e set Saldo = anterior - CargoEmpresa.Importe, FechaUltCargo = CargoEmpresa.Fecha
    where e.NumEmpresa = CargoEmpresa.NumEmpresa;

    insert into TMovs (TipoMov, Fecha, FechaFact, NumEs, NumEmpresa, NumUsuario, Descripcion, Monto, SaldoAnt, Saldo)
    values (1, CargoEmpresa.Fecha, CargoEmpresa.Fecha, CargoEmpresa.NumEs, CargoEmpresa.NumEmpresa, CargoEmpresa.NumUsuario,
            CargoEmpresa.Descripcion, CargoEmpresa.Importe, anterior, anterior - CargoEmpresa.Importe);
    return 1;
end $$;
