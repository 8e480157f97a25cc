-- PrivivanMantenimientos.SP_RegistroConductores vehiculo, idConductor, abTipo, nombre, fechaRevision,
-- fechaVigenciaABI, 1, fechaVigenciaChofer, fechaVigenciaPermiso, noPsicometrico, noExamenMedico,
-- fechaExamenMedico, fechaPsicometrico, 0 (modifica_conductor, Modificar). Updates that driver's
-- vehicle, name, licence type (the list's position) and licence and exam data; the dates come as
-- d/m/y text, and a date left empty (FechaRevision is disabled on the page) keeps its stored value.
-- The caller's two literal arguments (1 and 0) are taken and not used. Returns the rows updated
-- (ExecuteNonQuery's count: 1 when the driver exists).
create or replace function PrivivanMantenimientos.SP_RegistroConductores(
    vehiculo int, idConductor int, abTipo int, nombre text, fechaRevision text, fechaVigenciaABI text, uno int,
    fechaVigenciaChofer text, fechaVigenciaPermiso text, noPsicometrico text, noExamenMedico text,
    fechaExamenMedico text, fechaPsicometrico text, cero int)
returns integer language plpgsql as $$
declare
    cuantos int;
begin
    update dbo.TConductores c set
        NumVehiculo          = SP_RegistroConductores.vehiculo,
        ABTipo               = SP_RegistroConductores.abTipo,
        Nombre               = SP_RegistroConductores.nombre,
        FechaRevision        = coalesce(nullif(SP_RegistroConductores.fechaRevision, '')::timestamp, c.FechaRevision),
        FechaVigenciaABI     = coalesce(nullif(SP_RegistroConductores.fechaVigenciaABI, '')::timestamp, c.FechaVigenciaABI),
        FechaVigenciaChofer  = coalesce(nullif(SP_RegistroConductores.fechaVigenciaChofer, '')::timestamp, c.FechaVigenciaChofer),
        FechaVigenciaPermiso = coalesce(nullif(SP_RegistroConductores.fechaVigenciaPermiso, '')::timestamp, c.FechaVigenciaPermiso),
        NoPsicometrico       = SP_RegistroConductores.noPsicometrico,
        NoExamenMedico       = SP_RegistroConductores.noExamenMedico,
        FechaExamenMedico    = coalesce(nullif(SP_RegistroConductores.fechaExamenMedico, '')::timestamp, c.FechaExamenMedico),
        FechaPsicometrico    = coalesce(nullif(SP_RegistroConductores.fechaPsicometrico, '')::timestamp, c.FechaPsicometrico)
    where c.NumConductor = SP_RegistroConductores.idConductor;
    get diagnostics cuantos = row_count;
    return cuantos;
end $$;
