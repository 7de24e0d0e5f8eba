-- A small project for the export to OPUS 2010 (005), to load into a project database made by 012
-- (Opus.DBSchemaExport <project>): its proposal, currencies, client, equipment settings, resources (materials,
-- labour, equipment with hourly costs, two concepts with their matrices) and a budget of two groups and three
-- concepts.

INSERT INTO MonedaPropuesta (MonedaPropuestaId, Indice, Nombre, Abreviacion, Simbolo, Fraccion, TipoDeCambio) VALUES
  (1, 1, 'Pesos', 'MN', '$', 'centavos', 1),
  (2, 1, 'Pesos', 'MN', '$', 'centavos', 1),
  (3, 2, 'Dólares', 'USD', 'US$', 'cents', 17.5);
INSERT INTO HojaDePresupuesto (HojaDePresupuestoId, CantidadesEnAgrupadores) VALUES (1, true);
INSERT INTO ProyectoPropuesta (ProyectoPropuestaId, Nombre, Autor, Descripcion, FechaCreacion, FechaInicioProyecto, FechaFinProyecto,
  ConcursoFechaDeConcurso, ConcursoNumero, Calle, Ciudad, CalculosNombreImpuesto, CalculosPorcentajeImpuesto,
  IndirectoOficina, IndirectoCampo, Financiamiento, Utilidad, CargosAdicionales, OtrosPorcentajes,
  CalculosDecimalesEnCostos, CalculosDecimalesEnCantidadesMatrices, CalculosDecimalesEnCantidadesPresupuesto,
  CalculosDecimalesEnPorcentajes, CalculosDecimalesEnEscalatoria, MonedaBaseId, Moneda1Id, Moneda2Id, HojaDePresupuestoId)
  VALUES (1, 'Casa habitación', 'Ing. Laura Méndez', 'Casa habitación de dos niveles', '2024-02-01', '2024-03-01', '2024-09-30',
  '2024-02-20', 'LO-009-2024', 'Av. Juárez 120', 'Puebla', 'IVA', 16, 'Indirectos de oficina', 'Indirectos de campo',
  'Financiamiento', 'Utilidad', 'Cargos adicionales', 0, 2, 4, 3, 2, 2, 1, 2, 3, 1);
INSERT INTO Cliente (ClienteId, Nombre, Division1, Division2, Division3, Division4) VALUES
  (1, 'Inmobiliaria del Centro', 'Dirección de Obras', 'Proyectos', 'Costos', 'Compras');
INSERT INTO ResponsableCliente (ResponsableClienteId, Nombre, Cargo) VALUES
  (1, 'Arq. Pedro Salas', 'Director de obra'), (2, 'Ing. Ana Ruiz', 'Residente');
INSERT INTO ConfiguracionEquipo (ConfiguracionEquipoId, TipoDeCalculoCargosFijos, PrimaSeguroAnualMoneda1, PermitirAnalisisEnRentaEquipo)
  VALUES (1, 0, 3, false);
INSERT INTO ConfiguracionFactorEquipoCH (FactorEquipoCHId, ConfiguracionEquipoId, PorcentajeEnEspera, PorcentajeInactivo, Formula, FormulaAlias) VALUES
  (1, 1, 50, 30, '', ''), (7, 1, 10, 0, '', ''), (10, 1, 20, 10, '', ''), (12, 1, 5, 2, '', '');
INSERT INTO Sobrecosto (SobrecostoId, HojaDePresupuestoId, RenglonDePresupuestoId, Indice, Tipo, Nombre, Descripcion, SeImprime, ValorMo, ValorMn, ValorMe) VALUES
  (1, 1, NULL, 1, 0, 'Indirectos de oficina', 'Indirectos de oficina central', true, 0, 12.5, 0),
  (2, 1, NULL, 2, 0, 'Utilidad', 'Utilidad', true, 0, 10, 0),
  (4, 1, NULL, 3, 0, 'Cargos adicionales', 'Cargos adicionales', true, 0, 0.5, 0);

INSERT INTO Recurso (RecursoId, TipoRecurso, Clave, Descripcion, UnidadMedida, Composicion, CostoBase, CostoUnitario,
  CostoMonedaNacional, CostoMonedaExtranjera, CostoUnitarioMn, CostoUnitarioMe, UltimaActualizacion, Comentarios, ClaveUsuario, Peso, Indice1) VALUES
  (101, 1, 'CEM-01', 'Cemento gris', 'ton', 2, 2800, 2800, 2800, 0, 2800, 0, '2024-01-15', 'Saco de 50 kg', 'C1', 1000, 1.02),
  (102, 1, 'ACE-01', 'Varilla corrugada 3/8"', 'kg', 2, 18.5, 18.5, 18.5, 0, 18.5, 0, '2024-01-15', '', 'A1', 1, NULL),
  (103, 2, 'MO-01', 'Peón', 'jor', 2, 650, 938.86, 938.86, 0, 938.86, 0, '2024-01-10', '', 'M1', NULL, NULL),
  (104, 5, 'EQ-01', 'Revolvedora de 1 saco', 'hr', 1, 85.3, 85.3, 85.3, 0, 85.3, 0, '2024-01-12', '', 'E1', NULL, NULL),
  (105, 1, 'COMB-01', 'Gasolina', 'lt', 2, 24, 24, 24, 0, 24, 0, '2024-01-12', '', 'G1', NULL, NULL),
  (106, 4, 'EQ-01-ADQ', 'Revolvedora de 1 saco (adquisición)', 'pza', 2, 45000, 45000, 45000, 0, 45000, 0, '2024-01-12', '', '', NULL, NULL),
  (107, 7, 'CIM-01', 'Cimiento de concreto f''c=150', 'm3', 1, 2450.8, 2450.8, 2450.8, 0, 2450.8, 0, '2024-01-20', '', '', NULL, NULL),
  (108, 7, 'MUR-01', 'Muro de tabique', 'm2', 1, 385.4, 385.4, 385.4, 0, 385.4, 0, '2024-01-20', '', '', NULL, NULL),
  (109, 5, 'EQ-02', 'Andamio tubular', 'hr', 1, 12, 12, 12, 0, 12, 0, '2024-01-12', '', 'E2', NULL, NULL);
INSERT INTO Material (RecursoId) VALUES (101), (102), (105);
INSERT INTO Equipo (RecursoId) VALUES (106);
INSERT INTO Concepto (RecursoId) VALUES (107), (108);
INSERT INTO ManoDeObra (RecursoId, UtilizarHojaDeFsr, CategoriaFasar, SalarioBase, SalarioBaseMonedaNacional, SalarioBaseMonedaExtranjera, FactorDeSalarioReal)
  VALUES (103, true, 'Peón', 650, 650, 0, 1.4444);
INSERT INTO CostoHorario (RecursoId, InsumoValorDeAdquisicionId, VidaEconomica, TiempoTrabajadoPorAnio, MesesTrabajadosPorAnio,
  FactorDeMantenimiento, FactorDeOperacion, TasaDeInteresAnual, PrimaDeSegurosAnual, PorcentajeDeRescate, NumeroDeLLantas,
  VidaEconomicaDeLlantas, VidaEconomicaDePiezasEspeciales, PotenciaNominalEnHp, Motor, CoeficienteDeCombustible,
  CoeficienteDeAlmacenamiento, FactorDeLubricante, CapacidadDeCarter, TiempoParaCambioDeAceite, ConsumoDeCombustible,
  ConsumoDeLubricante, ConsumoDeLLantas, ConsumoDeOtrasFuentesDeEnergia, OtrosCargosFijos, TotalDeCargoFijo,
  TotalDeCargoFijoEnEspera, TotalDeCargoFijoInactivo, TotalDeOperacion, CostoEnEspera, CostoInactivo, CombustibleId) VALUES
  (104, 106, 8000, 2000, 10, 0.8, 0.75, 12, 3, 20, 2, 2000, 0, 8, '2', 0.2271, 0.05, 0.0035, 1.5, 100, 1.2, 0.02, 0, 0, 0, 42.5,
   12.75, 8.5, 42.8, 20, 15, 105),
  (109, NULL, 6000, 1800, 9, 0.5, 0.8, 12, 3, 10, 0, 0, 0, 0, '0', 0, 0, 0, 0, 0, 0, 0, 0, 0, 0, 6, 1.8, 1.2, 6, 3, 2, NULL);

INSERT INTO MatrizDeRecursos (MatrizDeRecursosId, Rendimiento) VALUES (104, 1), (107, 8), (108, 12);
INSERT INTO RecursoComponente (RecursoComponenteId, MatrizDeRecursosId, RecursoId, Cantidad, ExpresionCantidad, Indice,
  NoElementos, Rendimiento, DefineRendimientoActividad, ExcluirDelCalculoDePorcentajes) VALUES
  (301, 104, 103, 0.125, '1/8', 1, 1, 8, true, false),
  (302, 107, 101, 0.35, '0.35', 1, 1, 0, false, false),
  (303, 107, 102, 40, '40', 2, 1, 0, false, false),
  (304, 107, 103, 0.25, '1/4', 3, 1, 4, true, false),
  (305, 107, 104, 0.5, '0.5', 4, 1, 0, false, true),
  (306, 108, 101, 0.02, '0.02', 1, 1, 0, false, false),
  (307, 108, 103, 0.125, '1/8', 2, 1, 8, true, false);

INSERT INTO RenglonDePresupuesto (RenglonDePresupuestoId, HojaDePresupuestoId, RenglonPadreId, RecursoConceptoId, ClaveDeRenglon,
  Descripcion, TipoRenglonPresupuesto, Indice, Nivel, Cantidad, ExpresionCantidad, PrecioUnitario, PrecioUnitarioMonedaNacional,
  PrecioUnitarioMonedaExtranjera, Comentarios, TipoDePieDePrecios, FechaInicio, FechaFin, CantidadProgramada, TotalProgramado,
  DiasCalendario, DiasTrabajables, Familia) VALUES
  (201, 1, NULL, NULL, 'PRES', 'Presupuesto', 3, 0, 0, 0, '', 0, 0, 0, '', 0, '2024-03-01', '2024-06-28', 0, 0, 120, 100, ''),
  (202, 1, 201, NULL, 'A01', 'Cimentación', 1, 1, 0, 1, '', 38237.45, 38237.45, 0, '', 0, '2024-03-01', '2024-03-29', 0, 38237.45, 29, 25, 'OBRA NEGRA'),
  (203, 1, 202, 107, 'CIM-01', 'Cimiento de concreto f''c=150', 2, 1, 1, 12.5, '12.5', 2450.8, 2450.8, 0, 'Incluye cimbra', 0, '2024-03-01', '2024-03-15', 12.5, 30635, 15, 13, ''),
  (204, 1, 202, 107, 'CIM-01', 'Cimiento de concreto f''c=200', 2, 2, 1, 3, '3', 2534.15, 2534.15, 0, '', 0, '2024-03-16', '2024-03-29', 3, 7602.45, 14, 12, ''),
  (205, 1, 201, NULL, 'A02', 'Albañilería', 1, 2, 0, 1, '', 17343, 17343, 0, '', 0, '2024-04-01', '2024-04-30', 0, 17343, 30, 26, 'OBRA NEGRA'),
  (206, 1, 205, 108, 'MUR-01', 'Muro de tabique rojo recocido de 14 cm', 2, 1, 1, 45, '45', 385.4, 385.4, 0, '', 1, '2024-04-01', '2024-04-30', 45, 17343, 30, 26, '');
INSERT INTO Sobrecosto (SobrecostoId, HojaDePresupuestoId, RenglonDePresupuestoId, Indice, Tipo, Nombre, Descripcion, SeImprime, ValorMo, ValorMn, ValorMe)
  VALUES (3, 1, 206, 1, 1, 'Indirectos de oficina', 'Indirectos del muro', true, 0, 14, 0);
