-- Catalog rows the code relies on (no sample data).
set search_path = dbo, public;

-- Movement types: movimientos (popups), reporte_remoto and reporte_gasolinera (abonos 0,7,11; cargos 1,8,12;
-- ventas 2,3,4; cortes 5), factura_pv (2 = venta de contado), modifica_empresa (0,1,3,11,12 facturables).
insert into TTipoMov (TipoMov, Descripcion) values
    (0,  'Abono'),
    (1,  'Cargo'),
    (2,  'Venta de Contado'),
    (3,  'Venta a Credito'),
    (4,  'Venta Otros'),
    (5,  'Corte de Turno'),
    (7,  'Pago de Factura'),
    (8,  'Cancelacion de Pago de Factura'),
    (9,  'Pago de Factura de Contado'),
    (10, 'Cancelacion de Pago de Factura de Contado'),
    (11, 'Pago a la Cuenta'),
    (12, 'Cancelacion de Pago a la Cuenta');

-- Pump states: autoservicio_visual (1 Esperando, 7 Despachando, 8 Fin de Despacho /
-- Regresar Cambio, 10 Error linea de comunicaciones, 11 Leva Levantada; icon groups
-- 1,8,9,12,14 / 2-5 / 6 / 7 / 10 / 11,13) and control_autoservicio_chico (6 and 7 dispatching).
insert into TTEstadoPC (EstadoPC, Descripcion) values
    (0,  'Sin Estado'),
    (1,  'Esperando'),
    (2,  'Autorizada'),
    (3,  'Autorizada'),
    (4,  'Autorizada'),
    (5,  'Autorizada'),
    (6,  'Iniciando Despacho'),
    (7,  'Despachando'),
    (8,  'Fin de Despacho'),
    (9,  'Fin de Despacho'),
    (10, 'Error de Comunicaciones'),
    (11, 'Leva Levantada'),
    (12, 'Esperando Cambio'),
    (13, 'Leva Levantada con Cambio'),
    (14, 'Fin de Despacho con Cambio');

-- Operation modes: modo_operacion offers 2, 3, 4; 3 = autoservicio (autoservicio_visual, autoservicio, control_autoservicio_chico);
-- 4 = fuera de servicio (modo_operacion also sets ModoActual and writes 'FUERA SERV').
insert into TTModoOperPc (ModoOperPc, Descripcion) values
    (2, 'Normal'),
    (3, 'Autoservicio'),
    (4, 'Fuera de Servicio');

-- Payment types (factura_pv binds Descripcion / TipoPago and preselects the third item).
insert into TTPago (TipoPago, Descripcion) values
    (1, 'Efectivo'),
    (2, 'Cheque'),
    (3, 'Transferencia'),
    (4, 'Tarjeta de Credito'),
    (5, 'Tarjeta de Debito'),
    (6, 'No Identificado');

-- Invoice types (movimientos shows the description; Facturas lists vales for types 5 and 6).
insert into TTFactura (TipoFactura, Descripcion) values
    (1, 'Contado'),
    (2, 'Credito'),
    (3, 'Debito'),
    (4, 'Mostrador'),
    (5, 'Vales'),
    (6, 'Vales Credito');

-- Company types: reportes_facturas (1 Debito, 2 Credito), listar_empresas (0,1,2 listed; cargo/abono only 1,2),
-- Facturas (imports 1..3 by number or by prefix, 3 by default).
insert into TTipoEmpresa (TipoEmpresa, Descripcion) values
    (0, 'Publico en General'),
    (1, 'Debito'),
    (2, 'Credito'),
    (3, 'Contado');

-- Mexican states 1..32 (Facturas BuscaEstado takes 1..32 as the number, else matches the name).
insert into TEstados (Estado, Descripcion) values
    (1,  'Aguascalientes'),
    (2,  'Baja California'),
    (3,  'Baja California Sur'),
    (4,  'Campeche'),
    (5,  'Coahuila'),
    (6,  'Colima'),
    (7,  'Chiapas'),
    (8,  'Chihuahua'),
    (9,  'Distrito Federal'),
    (10, 'Durango'),
    (11, 'Guanajuato'),
    (12, 'Guerrero'),
    (13, 'Hidalgo'),
    (14, 'Jalisco'),
    (15, 'Mexico'),
    (16, 'Michoacan'),
    (17, 'Morelos'),
    (18, 'Nayarit'),
    (19, 'Nuevo Leon'),
    (20, 'Oaxaca'),
    (21, 'Puebla'),
    (22, 'Queretaro'),
    (23, 'Quintana Roo'),
    (24, 'San Luis Potosi'),
    (25, 'Sinaloa'),
    (26, 'Sonora'),
    (27, 'Tabasco'),
    (28, 'Tamaulipas'),
    (29, 'Tlaxcala'),
    (30, 'Veracruz'),
    (31, 'Yucatan'),
    (32, 'Zacatecas');

-- reportes_facturas/cancelar_movimientos: the 13th character of Valor is the electronic-invoicing flag ('0' = off).
insert into TConfiguracion (Variable, Valor) values
    ('CodigoProducto', '00000000000000000000');

-- corte_turno_pc2 signals the outside program with this row after a shift cut.
insert into TProcesos (Programa, TipoProceso, ResultadoUP) values (3, 3, 0);

-- Invoice layout elements the code recognises by name (selecciona_serie reads 'Numeros de Folio';
-- Facturas handles these Tipo 2 elements). Layouts (TPosFactura) and Tipo 1/3/4 elements
-- are data.
insert into TElementosFact (NumElementoFact, Descripcion, Tipo) values
    (1,  'Numeros de Folio', 2),
    (2,  'Numeros de Folio Copia', 2),
    (3,  'Descripcion', 2),
    (4,  'Descripcion2', 2),
    (5,  'Volumen', 2),
    (6,  'Volumen2', 2),
    (7,  'Precio', 2),
    (8,  'Precio2', 2),
    (9,  'Monto', 2),
    (10, 'Monto2', 2),
    (11, 'Informacion Adicional', 2),
    (12, 'SubTotal', 2),
    (13, 'SubTotal Copia', 2),
    (14, 'IVA', 2),
    (15, 'IVA Copia', 2),
    (16, 'Total', 2),
    (17, 'Total Copia', 2),
    (18, 'Total Pagare', 2),
    (19, 'Total Pagare 2', 2),
    (20, 'Cantidad Letra 1', 2),
    (21, 'Cantidad Letra 1 Pagare', 2),
    (22, 'Cantidad Letra 1 Copia', 2),
    (23, 'Cantidad Letra 2', 2),
    (24, 'Cantidad Letra 2 Pagare', 2),
    (25, 'Cantidad Letra 2 Copia', 2),
    (26, 'Cantidad Letra 11', 2),
    (27, 'Cantidad Letra 22', 2);

-- Voucher layout element the code recognises by name (Facturas ImprimirVale).
insert into TElementosVale (NumElementoVale, Descripcion, Tipo) values
    (1, 'Codigo Barras', 2);
