-- FacturaRapida: issues a counter invoice (factura_pv, in its transaction, after the articles
-- and movements are stored). Creates the TFacturas row of the series and number for the company
-- with its total, payment type and the header the printing reads (Facturas: SerieElectronica
-- of the series, TipoFactura, folios, InfoAdicional), and moves the series on to its next number.
-- Returns the rows written (the count ExecuteNonQuery gets).
create or replace function dbo.FacturaRapida(
    NumEs int, NumEmpresa int, NumUsuario int, Fecha timestamp, NumSerie int, NumFactura int,
    Monto numeric, MontoPagado numeric, Concepto citext, TipoPago int, InfoAdicional citext,
    NumSerieCancelacion int, FolioInicial int, FolioFinal int)
returns integer language plpgsql as $$
declare
    n integer;
begin
    insert into TFacturas (NumSerie, NumFactura, NumEmpresa, NumUsuario, TipoFactura, Fecha_Emision, Concepto,
                           Monto, MontoPagado, TipoPago, SerieElectronica, FolioInicial, FolioFinal, InfoAdicional)
    select $5, $6, $2, $3, 4, $4, $9, $7, $8, $10, s.SerieElectronica, $13, $14, $11
    from TSeriesFact s where s.NumSerie = $5;
    get diagnostics n = row_count;
    if n = 0 then
        raise exception 'La serie % no existe', $5;
    end if;
    update TSeriesFact set NumFacturaSerie = $6 + 1 where TSeriesFact.NumSerie = $5;
    return n;
end $$;
