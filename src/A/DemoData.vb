' Seeds a SQLite database with a demo catalogue of raw materials, their price histories, hazard
' data, material pairings and three formulas built from dated batches, plus a separate supplier
' list. SeedDemoData runs every step inside one transaction and inserts materials first, because
' each later step finds materials by code and throws when a code is missing. For each formula
' batch, the components are read back from the database, priced with PriceAt from a fixed per-code
' change table, and stored as component rows. A weighted summary is then recomputed and a version
' is registered. SeedSuppliers runs separately and issues its inserts without a transaction.
Imports MacroMix
Imports MacroMix.Dati

Namespace Global.A
Module DemoData

    ''' <summary>
    ''' Demo data: always verify against the supplier safety data sheet.
    ''' </summary>
    Private Const DemoDataNotice As String = " Demo data: always refer to the supplier safety data sheet."

    ''' <summary>
    ''' Expects an open connection with the target tables already in place. Everything runs in one
    ''' transaction, so a failure at any step leaves no partial demo data. The step order is
    ''' required: price history, safety data, pairs and formulas all resolve material ids by code,
    ''' so they can only run after every material row exists.
    ''' </summary>
    Public Sub SeedDemoData(connection As SqliteConnection)
        ' The Using block disposes the transaction on every exit path, including the rethrow in
        ' the Catch.
        Using transaction = connection.BeginTransaction()
            Try
                ' The list is built once and passed on to InsertPriceHistory, so the history rows
                ' use the same codes and current prices as the inserted material rows.
                Dim materials = BuildMaterials()
                For Each material In materials
                    InsertMaterial(connection, transaction, material)
                Next

                ' Runs before any formula is inserted. This keeps the insert order fixed, although
                ' batch prices are computed by PriceAt from the in-code change table and not read
                ' back from these rows.
                InsertPriceHistory(connection, transaction, materials)
                InsertSafetyData(connection, transaction)
                InsertMaterialPairs(connection, transaction)
                ' Batches are listed oldest first (520, 460, 400 days ago) because InsertFormula
                ' creates the formula row from the batch at index 0 and only updates the date for
                ' later batches. Each batch's percentages add up to 100, for example 27.05 + 0.3 +
                ' 0.6 + 0.2 + 0.3 + 0.2 + 0.15 + 20 + 8 + 2 + 38 + 1.5 + 1.2 + 0.5 = 100.
                InsertFormula(connection, transaction, caa.ccm.A(), caa.ccm.a(), caa.ccm.B(), FirstFormulaText(), caa.ccm.b(), New List(Of BatchSeed) From {
                    CreateBatch(520, caa.ccm.C(), (caa.ccm.c(), 27.05), (caa.ccm.D(), 0.3), (caa.ccm.d(), 0.6), (caa.ccm.E(), 0.2), (caa.ccm.e(), 0.3), (caa.ccm.F(), 0.2), (caa.ccm.f(), 0.15), (caa.ccm.G(), 20.0), (caa.ccm.g(), 8.0), (caa.ccm.H(), 2.0), (caa.ccm.h(), 38.0), (caa.ccm.I(), 1.5), (caa.ccm.i(), 1.2), (caa.ccm.J(), 0.5)),
                    CreateBatch(460, caa.ccm.j(), (caa.ccm.c(), 27.15), (caa.ccm.D(), 0.2), (caa.ccm.d(), 0.6), (caa.ccm.E(), 0.2), (caa.ccm.e(), 0.3), (caa.ccm.F(), 0.2), (caa.ccm.f(), 0.15), (caa.ccm.G(), 18.0), (caa.ccm.g(), 10.0), (caa.ccm.H(), 2.0), (caa.ccm.h(), 38.0), (caa.ccm.I(), 1.5), (caa.ccm.i(), 1.2), (caa.ccm.J(), 0.5)),
                    CreateBatch(400, caa.ccm.K(), (caa.ccm.c(), 25.0), (caa.ccm.D(), 0.2), (caa.ccm.d(), 0.6), (caa.ccm.E(), 0.2), (caa.ccm.e(), 0.3), (caa.ccm.F(), 0.2), (caa.ccm.f(), 0.15), (caa.ccm.G(), 18.0), (caa.ccm.g(), 10.0), (caa.ccm.H(), 2.0), (caa.ccm.h(), 40.0), (caa.ccm.I(), 1.6), (caa.ccm.i(), 1.25), (caa.ccm.J(), 0.5))
                })

                ' A second formula with two batches, at 220 and 150 days ago. Its water share is
                ' larger and its binder share smaller than in the first formula, and both batches
                ' again add up to 100.
                InsertFormula(connection, transaction, caa.ccm.k(), caa.ccm.L(), caa.ccm.B(), SecondFormulaText(), caa.ccm.l(), New List(Of BatchSeed) From {
                    CreateBatch(220, caa.ccm.C(), (caa.ccm.c(), 34.25), (caa.ccm.D(), 0.3), (caa.ccm.d(), 0.6), (caa.ccm.E(), 0.2), (caa.ccm.e(), 0.3), (caa.ccm.F(), 0.2), (caa.ccm.f(), 0.15), (caa.ccm.M(), 13.0), (caa.ccm.g(), 13.0), (caa.ccm.m(), 7.0), (caa.ccm.H(), 3.0), (caa.ccm.h(), 26.0), (caa.ccm.i(), 1.0), (caa.ccm.I(), 1.0)),
                    CreateBatch(150, caa.ccm.N(), (caa.ccm.c(), 34.25), (caa.ccm.D(), 0.3), (caa.ccm.d(), 0.6), (caa.ccm.E(), 0.2), (caa.ccm.e(), 0.3), (caa.ccm.F(), 0.2), (caa.ccm.f(), 0.15), (caa.ccm.M(), 12.0), (caa.ccm.g(), 14.0), (caa.ccm.m(), 7.0), (caa.ccm.H(), 3.0), (caa.ccm.h(), 26.0), (caa.ccm.i(), 1.0), (caa.ccm.I(), 1.0))
                })

                ' A single-batch formula, so InsertFormula takes only its creation path here: 40 +
                ' 21 + 1.2 + 0.4 + 0.3 + 13.7 + 7.5 + 5 + 10.9 = 100.
                InsertFormula(connection, transaction, caa.ccm.n(), caa.ccm.O(), caa.ccm.o(), ThirdFormulaText(), caa.ccm.P(), New List(Of BatchSeed) From {
                    CreateBatch(90, caa.ccm.C(), (caa.ccm.p(), 40.0), (caa.ccm.M(), 21.0), (caa.ccm.Q(), 1.2), (caa.ccm.q(), 0.4), (caa.ccm.R(), 0.3), (caa.ccm.r(), 13.7), (caa.ccm.S(), 7.5), (caa.ccm.s(), 5.0), (caa.ccm.T(), 10.9))
                })

                ' A parameterless statement executed as the last step inside the same transaction,
                ' so its effect is committed or rolled back together with all the seeded rows.
                Using command As New SqliteCommand(caa.ccm.t(), connection, transaction)
                    command.ExecuteNonQuery()
                End Using

                transaction.Commit()
            Catch
                ' The rollback undoes every insert made so far. The bare Throw then rethrows the
                ' original exception with its stack trace, so the caller sees the real cause.
                transaction.Rollback()
                Throw
            End Try
        End Using
    End Sub

    ''' <summary>
    ''' Every code used later by batches, safety data, price changes or pairs must appear here, or
    ''' GetMaterialId and ReadBatchComponents throw. Properties left out of an initializer keep
    ''' their defaults: numbers stay at 0, ShelfLifeMonths stays at 12 and Preferred stays at 0. The
    ''' zeros matter downstream, because UpdateFormulaSummary skips zero density, pH, viscosity and
    ''' critical PVC values.
    ''' </summary>
    Private Function BuildMaterials() As List(Of MaterialSeed)
        Return New List(Of MaterialSeed) From {
            New MaterialSeed With {.Code = caa.ccm.p(), .Name = caa.ccm.U(), .Category = caa.ccm.u(), .Family = caa.ccm.V(), .Supplier = caa.ccm.v(), .TradeName = caa.ccm.W(), .PricePerKg = 3.9, .Density = 1.05, .Ph = 6.5, .Viscosity = 3500.0, .SolidsWeight = 70.0, .SolidsVolume = 66.0, .SolventContent = 30.0, .VocContent = 30.0, .GlassTransition = 40.0, .HydroxylValue = 100.0, .HydroxylEquivalent = 801.0, .AcidValue = 4.0, .ShelfLifeMonths = 12, .Notes = caa.ccm.w()},
            New MaterialSeed With {.Code = caa.ccm.T(), .Name = caa.ccm.X(), .Category = caa.ccm.x(), .Family = caa.ccm.Y(), .Supplier = caa.ccm.y(), .TradeName = caa.ccm.Z(), .PricePerKg = 8.6, .Density = 1.12, .Ph = 7.0, .Viscosity = 500.0, .SolidsWeight = 90.0, .SolidsVolume = 87.0, .SolventContent = 10.0, .VocContent = 10.0, .NcoContent = 19.6, .NcoEquivalent = 214.0, .NcoFunctionality = 3.3, .ShelfLifeMonths = 9, .Notes = caa.ccm.z()},
            New MaterialSeed With {.Code = caa.ccm.aA(), .Name = caa.ccm.aa(), .Category = caa.ccm.u(), .Family = caa.ccm.aB(), .Supplier = caa.ccm.v(), .TradeName = caa.ccm.ab(), .PricePerKg = 3.4, .Density = 1.16, .Ph = 7.0, .Viscosity = 11500.0, .SolidsWeight = 100.0, .SolidsVolume = 100.0, .SolventContent = 0.0, .EpoxyEquivalent = 190.0, .EpoxyFunctionality = 2.0, .ShelfLifeMonths = 24, .Notes = caa.ccm.aC()},
            New MaterialSeed With {.Code = caa.ccm.ac(), .Name = caa.ccm.aD(), .Category = caa.ccm.x(), .Family = caa.ccm.ad(), .Supplier = caa.ccm.v(), .TradeName = caa.ccm.aE(), .PricePerKg = 7.2, .Density = 0.98, .Ph = 11.0, .Viscosity = 500.0, .SolidsWeight = 100.0, .SolidsVolume = 100.0, .SolventContent = 0.0, .AmineEquivalent = 95.0, .AmineFunctionality = 3.0, .ShelfLifeMonths = 12, .Notes = caa.ccm.ae()},
            New MaterialSeed With {.Code = caa.ccm.h(), .Name = caa.ccm.aF(), .Category = caa.ccm.u(), .Family = caa.ccm.af(), .Supplier = caa.ccm.aG(), .TradeName = caa.ccm.ag(), .PricePerKg = 1.55, .Density = 1.06, .Ph = 8.0, .Viscosity = 1500.0, .SolidsWeight = 50.0, .SolidsVolume = 48.0, .SolventContent = 0.0, .WaterContent = 50.0, .GlassTransition = 18.0, .Mfft = 15.0, .ShelfLifeMonths = 12, .Notes = caa.ccm.aH()},
            New MaterialSeed With {.Code = caa.ccm.M(), .Name = caa.ccm.ah(), .Category = caa.ccm.aI(), .Family = caa.ccm.ai(), .Supplier = caa.ccm.aJ(), .TradeName = caa.ccm.aj(), .PricePerKg = 3.6, .Density = 4.1, .Ph = 7.0, .Viscosity = 0.0, .SolidsWeight = 100.0, .SolidsVolume = 100.0, .SolventContent = 0.0, .ParticleSize = 0.25, .OilAbsorption = 18.0, .Whiteness = 98.0, .PigmentType = caa.ccm.aK(), .TintingStrength = 100.0, .HidingPower = 99.0, .PigmentContent = 100.0, .CriticalPvc = 56.0, .ShelfLifeMonths = 60, .Notes = caa.ccm.ak()},
            New MaterialSeed With {.Code = caa.ccm.g(), .Name = caa.ccm.aL(), .Category = caa.ccm.al(), .Family = caa.ccm.aM(), .Supplier = caa.ccm.am(), .TradeName = caa.ccm.aN(), .PricePerKg = 0.28, .Density = 2.7, .Ph = 9.0, .Viscosity = 0.0, .SolidsWeight = 100.0, .SolidsVolume = 100.0, .SolventContent = 0.0, .ParticleSize = 3.0, .OilAbsorption = 20.0, .Whiteness = 94.0, .HidingPower = 20.0, .PigmentContent = 100.0, .CriticalPvc = 64.0, .ShelfLifeMonths = 60, .Notes = caa.ccm.an()},
            New MaterialSeed With {.Code = caa.ccm.m(), .Name = caa.ccm.aO(), .Category = caa.ccm.al(), .Family = caa.ccm.aM(), .Supplier = caa.ccm.am(), .TradeName = caa.ccm.ao(), .PricePerKg = 0.22, .Density = 2.7, .Ph = 9.0, .Viscosity = 0.0, .SolidsWeight = 100.0, .SolidsVolume = 100.0, .SolventContent = 0.0, .ParticleSize = 15.0, .OilAbsorption = 14.0, .Whiteness = 92.0, .HidingPower = 15.0, .PigmentContent = 100.0, .CriticalPvc = 72.0, .ShelfLifeMonths = 60, .Notes = caa.ccm.aP()},
            New MaterialSeed With {.Code = caa.ccm.H(), .Name = caa.ccm.ap(), .Category = caa.ccm.al(), .Family = caa.ccm.aQ(), .Supplier = caa.ccm.am(), .TradeName = caa.ccm.aq(), .PricePerKg = 0.42, .Density = 2.78, .Ph = 9.0, .Viscosity = 0.0, .SolidsWeight = 100.0, .SolidsVolume = 100.0, .SolventContent = 0.0, .ParticleSize = 8.0, .OilAbsorption = 38.0, .Whiteness = 85.0, .HidingPower = 15.0, .PigmentContent = 100.0, .CriticalPvc = 55.0, .ShelfLifeMonths = 60, .Notes = caa.ccm.aR()},
            New MaterialSeed With {.Code = caa.ccm.D(), .Name = caa.ccm.ar(), .Category = caa.ccm.aS(), .Family = caa.ccm.[as](), .Supplier = caa.ccm.aT(), .TradeName = caa.ccm.at(), .PricePerKg = 9.5, .Density = 1.3, .Ph = 7.5, .Viscosity = 20000.0, .SolidsWeight = 100.0, .SolidsVolume = 100.0, .SolventContent = 0.0, .ShelfLifeMonths = 36, .Notes = caa.ccm.aU()},
            New MaterialSeed With {.Code = caa.ccm.i(), .Name = caa.ccm.au(), .Category = caa.ccm.aS(), .Family = caa.ccm.[as](), .Supplier = caa.ccm.aG(), .TradeName = caa.ccm.aV(), .PricePerKg = 6.8, .Density = 1.05, .Ph = 7.5, .Viscosity = 8000.0, .SolidsWeight = 20.0, .SolidsVolume = 19.0, .SolventContent = 0.0, .WaterContent = 80.0, .ShelfLifeMonths = 12, .Notes = caa.ccm.av()},
            New MaterialSeed With {.Code = caa.ccm.d(), .Name = caa.ccm.aW(), .Category = caa.ccm.aS(), .Family = caa.ccm.aw(), .Supplier = caa.ccm.aT(), .TradeName = caa.ccm.aX(), .PricePerKg = 3.4, .Density = 1.28, .Ph = 8.5, .Viscosity = 300.0, .SolidsWeight = 40.0, .SolidsVolume = 33.0, .SolventContent = 0.0, .WaterContent = 60.0, .ShelfLifeMonths = 24, .Notes = caa.ccm.ax()},
            New MaterialSeed With {.Code = caa.ccm.E(), .Name = caa.ccm.aY(), .Category = caa.ccm.aS(), .Family = caa.ccm.ay(), .Supplier = caa.ccm.aT(), .TradeName = caa.ccm.aZ(), .PricePerKg = 4.6, .Density = 1.04, .Ph = 7.0, .Viscosity = 0.0, .SolidsWeight = 100.0, .SolidsVolume = 100.0, .SolventContent = 0.0, .ShelfLifeMonths = 24, .Notes = caa.ccm.az()},
            New MaterialSeed With {.Code = caa.ccm.e(), .Name = caa.ccm.BA(), .Category = caa.ccm.aS(), .Family = caa.ccm.Ba(), .Supplier = caa.ccm.aT(), .TradeName = caa.ccm.BB(), .PricePerKg = 5.2, .Density = 0.85, .Ph = 7.0, .Viscosity = 0.0, .SolidsWeight = 100.0, .SolidsVolume = 100.0, .SolventContent = 0.0, .ShelfLifeMonths = 24, .Notes = caa.ccm.Bb()},
            New MaterialSeed With {.Code = caa.ccm.F(), .Name = caa.ccm.BC(), .Category = caa.ccm.aS(), .Family = caa.ccm.Bc(), .Supplier = caa.ccm.aT(), .TradeName = caa.ccm.BD(), .PricePerKg = 6.0, .Density = 1.05, .Ph = 8.0, .Viscosity = 0.0, .SolidsWeight = 10.0, .SolidsVolume = 10.0, .SolventContent = 0.0, .WaterContent = 90.0, .ShelfLifeMonths = 24, .Notes = caa.ccm.Bd()},
            New MaterialSeed With {.Code = caa.ccm.f(), .Name = caa.ccm.BE(), .Category = caa.ccm.aS(), .Family = caa.ccm.Be(), .Supplier = caa.ccm.aT(), .TradeName = caa.ccm.BF(), .PricePerKg = 3.9, .Density = 0.95, .Ph = 10.5, .Viscosity = 0.0, .SolidsWeight = 5.0, .SolidsVolume = 5.0, .SolventContent = 95.0, .ShelfLifeMonths = 24, .Notes = caa.ccm.Bf()},
            New MaterialSeed With {.Code = caa.ccm.Q(), .Name = caa.ccm.BG(), .Category = caa.ccm.aS(), .Family = caa.ccm.aw(), .Supplier = caa.ccm.aT(), .TradeName = caa.ccm.Bg(), .PricePerKg = 9.5, .Density = 1.02, .Ph = 7.0, .Viscosity = 200.0, .SolidsWeight = 50.0, .SolidsVolume = 48.0, .SolventContent = 50.0, .VocContent = 50.0, .ShelfLifeMonths = 24, .Notes = caa.ccm.BH()},
            New MaterialSeed With {.Code = caa.ccm.q(), .Name = caa.ccm.Bh(), .Category = caa.ccm.aS(), .Family = caa.ccm.BI(), .Supplier = caa.ccm.aT(), .TradeName = caa.ccm.Bi(), .PricePerKg = 14.0, .Density = 0.92, .Ph = 7.0, .Viscosity = 50.0, .SolidsWeight = 10.0, .SolidsVolume = 9.0, .SolventContent = 90.0, .VocContent = 90.0, .ShelfLifeMonths = 24, .Notes = caa.ccm.BJ()},
            New MaterialSeed With {.Code = caa.ccm.R(), .Name = caa.ccm.Bj(), .Category = caa.ccm.aS(), .Family = caa.ccm.BK(), .Supplier = caa.ccm.aT(), .TradeName = caa.ccm.Bk(), .PricePerKg = 18.0, .Density = 0.88, .Ph = 7.0, .Viscosity = 2.0, .SolidsWeight = 1.0, .SolidsVolume = 1.0, .SolventContent = 99.0, .VocContent = 99.0, .ShelfLifeMonths = 12, .Notes = caa.ccm.BL()},
            New MaterialSeed With {.Code = caa.ccm.r(), .Name = caa.ccm.Bl(), .Category = caa.ccm.BM(), .Family = caa.ccm.Bm(), .Supplier = caa.ccm.BN(), .TradeName = caa.ccm.Bn(), .PricePerKg = 1.45, .Density = 0.88, .Ph = 7.0, .Viscosity = 1.0, .SolidsWeight = 0.0, .SolidsVolume = 0.0, .SolventContent = 100.0, .VocContent = 100.0, .ShelfLifeMonths = 36, .Notes = caa.ccm.BO()},
            New MaterialSeed With {.Code = caa.ccm.S(), .Name = caa.ccm.Bo(), .Category = caa.ccm.BM(), .Family = caa.ccm.BP(), .Supplier = caa.ccm.BN(), .TradeName = caa.ccm.Bp(), .PricePerKg = 1.1, .Density = 0.87, .Ph = 7.0, .Viscosity = 1.0, .SolidsWeight = 0.0, .SolidsVolume = 0.0, .SolventContent = 100.0, .VocContent = 100.0, .ShelfLifeMonths = 36, .Notes = caa.ccm.BQ()},
            New MaterialSeed With {.Code = caa.ccm.s(), .Name = caa.ccm.Bq(), .Category = caa.ccm.BM(), .Family = caa.ccm.BR(), .Supplier = caa.ccm.BN(), .TradeName = caa.ccm.Br(), .PricePerKg = 2.3, .Density = 0.97, .Ph = 7.0, .Viscosity = 1.0, .SolidsWeight = 0.0, .SolidsVolume = 0.0, .SolventContent = 100.0, .VocContent = 100.0, .ShelfLifeMonths = 36, .Notes = caa.ccm.BS()},
            New MaterialSeed With {.Code = caa.ccm.I(), .Name = caa.ccm.Bs(), .Category = caa.ccm.BM(), .Family = caa.ccm.BT(), .Supplier = caa.ccm.BN(), .TradeName = caa.ccm.Bt(), .PricePerKg = 3.1, .Density = 0.95, .Ph = 7.0, .Viscosity = 0.0, .SolidsWeight = 0.0, .SolidsVolume = 0.0, .SolventContent = 100.0, .VocContent = 100.0, .ShelfLifeMonths = 36, .Notes = caa.ccm.BU()},
            New MaterialSeed With {.Code = caa.ccm.c(), .Name = caa.ccm.Bu(), .Category = caa.ccm.BV(), .Family = caa.ccm.Bu(), .Supplier = caa.ccm.Bv(), .TradeName = caa.ccm.Bv(), .PricePerKg = 0.05, .Density = 1.0, .Ph = 7.0, .Viscosity = 0.0, .SolidsWeight = 0.0, .SolidsVolume = 0.0, .SolventContent = 0.0, .WaterContent = 100.0, .ShelfLifeMonths = 36, .Notes = caa.ccm.BW()},
            New MaterialSeed With {.Code = caa.ccm.Bw(), .Name = caa.ccm.BX(), .Category = caa.ccm.aI(), .Family = caa.ccm.ai(), .Supplier = caa.ccm.Bx(), .TradeName = caa.ccm.BY(), .PricePerKg = 3.45, .Density = 4.05, .Ph = 7.5, .Viscosity = 0.0, .SolidsWeight = 100.0, .SolidsVolume = 100.0, .SolventContent = 0.0, .ParticleSize = 0.27, .OilAbsorption = 19.0, .Whiteness = 97.0, .PigmentType = caa.ccm.aK(), .TintingStrength = 98.0, .HidingPower = 98.0, .PigmentContent = 100.0, .CriticalPvc = 55.0, .ShelfLifeMonths = 60, .Notes = caa.ccm.By()},
            New MaterialSeed With {.Code = caa.ccm.G(), .Name = caa.ccm.BZ(), .Category = caa.ccm.aI(), .Family = caa.ccm.ai(), .Supplier = caa.ccm.aJ(), .TradeName = caa.ccm.Bz(), .PricePerKg = 3.95, .Density = 4.0, .Ph = 7.0, .Viscosity = 0.0, .SolidsWeight = 100.0, .SolidsVolume = 100.0, .SolventContent = 0.0, .ParticleSize = 0.28, .OilAbsorption = 20.0, .Whiteness = 96.0, .PigmentType = caa.ccm.aK(), .TintingStrength = 96.0, .HidingPower = 97.0, .PigmentContent = 100.0, .CriticalPvc = 54.0, .ShelfLifeMonths = 60, .Preferred = 1, .Notes = caa.ccm.bA()},
            New MaterialSeed With {.Code = caa.ccm.ba(), .Name = caa.ccm.bB(), .Category = caa.ccm.BM(), .Family = caa.ccm.Bm(), .Supplier = caa.ccm.Bx(), .TradeName = caa.ccm.bb(), .PricePerKg = 1.4, .Density = 0.88, .Ph = 7.0, .Viscosity = 1.0, .SolidsWeight = 0.0, .SolidsVolume = 0.0, .SolventContent = 100.0, .VocContent = 100.0, .ShelfLifeMonths = 36, .Notes = caa.ccm.bC()},
            New MaterialSeed With {.Code = caa.ccm.J(), .Name = caa.ccm.bc(), .Category = caa.ccm.bD(), .Family = caa.ccm.bd(), .Supplier = caa.ccm.aJ(), .TradeName = caa.ccm.bE(), .PricePerKg = 5.8, .Density = 1.9, .Ph = 8.5, .Viscosity = 6000.0, .SolidsWeight = 65.0, .SolidsVolume = 45.0, .SolventContent = 0.0, .WaterContent = 35.0, .ParticleSize = 0.4, .OilAbsorption = 30.0, .PigmentType = caa.ccm.be(), .TintingStrength = 100.0, .HidingPower = 90.0, .ShelfLifeMonths = 24, .Notes = caa.ccm.bF()}
        }
    End Function

    ''' <summary>
    ''' Inserts a raw material and logs the operation.
    ''' </summary>
    Private Sub InsertMaterial(
        connection As SqliteConnection,
        transaction As SqliteTransaction,
        material As MaterialSeed)
        ' Every public property of MaterialSeed becomes a column, so the materials table needs a
        ' column with exactly the same name for each property. Adding a property without adding
        ' the column makes the insert fail.
        Dim properties = GetType(MaterialSeed).GetProperties()
        Dim columns = String.Join(caa.ccm.bf(), properties.Select(Function(p) p.Name))
        Dim parameters = String.Join(caa.ccm.bf(), properties.Select(Function(p) caa.ccm.bh() & p.Name))
        ' The statement text is assembled around the joined column list and parameter list. Only
        ' the values are sent as parameters.
        Using command As New SqliteCommand(caa.ccm.bG() & columns & caa.ccm.bg() & parameters & caa.ccm.bH(), connection, transaction)
            For Each prop In properties
                command.Parameters.AddWithValue(caa.ccm.bh() & prop.Name, prop.GetValue(material))
            Next

            command.ExecuteNonQuery()
        End Using

        ' A scalar query on the same connection and transaction, run right after the insert. Its
        ' result is taken as the new material's id, so nothing may execute between the two
        ' commands.
        Using idCommand As New SqliteCommand(caa.ccm.bI(), connection, transaction)
            Dim materialId = Convert.ToInt32(idCommand.ExecuteScalar())
            ' Each material insert writes one activity row, and the message combines the
            ' material's code and name.
            LogActivity(connection, transaction, caa.ccm.bi(), caa.ccm.bJ(), materialId, caa.ccm.bj() & material.Code & caa.ccm.bK() & material.Name)
        End Using
    End Sub

    ''' <summary>
    ''' Turns a material code into its integer id. The demo seeding depends on this at every step
    ''' after the material inserts.
    ''' </summary>
    Private Function GetMaterialId(connection As SqliteConnection, transaction As SqliteTransaction, code As String) As Integer
        Using command As New SqliteCommand(caa.ccm.bk(), connection, transaction)
            command.Parameters.AddWithValue(caa.ccm.bL(), code)
            Dim result = command.ExecuteScalar()
            ' Both a missing row (Nothing) and a NULL column value (DBNull) count as "not found",
            ' and the exception message includes the code that failed.
            If result Is Nothing OrElse result Is DBNull.Value Then
                Throw New InvalidOperationException(caa.ccm.bl() & code)
            End If

            Return Convert.ToInt32(result)
        End Using
    End Function

    ''' <summary>
    ''' Declared Friend, so other code in the assembly can reuse it. It takes the caller's
    ''' transaction so the log row commits or rolls back together with the change it describes. The
    ''' timestamp comes from Adesso().
    ''' </summary>
    Friend Sub LogActivity(
        connection As SqliteConnection,
        transaction As SqliteTransaction,
        entityType As String,
        action As String,
        entityId As Integer,
        message As String)
        Using command As New SqliteCommand(caa.ccm.bM(), connection, transaction)
            command.Parameters.AddWithValue(caa.ccm.bm(), Adesso())
            command.Parameters.AddWithValue(caa.ccm.bN(), entityType)
            command.Parameters.AddWithValue(caa.ccm.bn(), action)
            command.Parameters.AddWithValue(caa.ccm.bO(), entityId)
            command.Parameters.AddWithValue(caa.ccm.bo(), message)
            command.ExecuteNonQuery()
        End Using
    End Sub

    ''' <summary>
    ''' Maps a material code to its price points, each given as (days before today, price per kg).
    ''' Every array is ordered from the largest day count to the smallest, meaning oldest first.
    ''' PriceAt depends on that order. A new dictionary is built on every call.
    ''' </summary>
    Private Function PriceChanges() As Dictionary(Of String, (Integer, Double)())
        Return New Dictionary(Of String, (Integer, Double)()) From {
            {
                caa.ccm.M(),
                {
                    (540, 4.1),
                    (420, 3.95),
                    (300, 3.7),
                    (200, 3.45),
                    (120, 3.4),
                    (45, 3.6)
                }
            },
            {
                caa.ccm.Bw(),
                {
                    (300, 3.5),
                    (160, 3.3),
                    (30, 3.45)
                }
            },
            {
                caa.ccm.G(),
                {
                    (720, 3.8),
                    (540, 4.05),
                    (420, 3.95)
                }
            },
            {
                caa.ccm.h(),
                {
                    (480, 1.72),
                    (330, 1.68),
                    (210, 1.62),
                    (100, 1.55)
                }
            },
            {
                caa.ccm.p(),
                {
                    (500, 4.3),
                    (360, 4.2),
                    (240, 4.1),
                    (60, 3.9)
                }
            },
            {
                caa.ccm.T(),
                {
                    (520, 9.4),
                    (380, 9.2),
                    (260, 9.0),
                    (130, 8.8),
                    (40, 8.6)
                }
            },
            {
                caa.ccm.r(),
                {
                    (450, 1.25),
                    (300, 1.3),
                    (180, 1.35),
                    (70, 1.45)
                }
            },
            {
                caa.ccm.ba(),
                {
                    (200, 1.32),
                    (50, 1.4)
                }
            },
            {
                caa.ccm.S(),
                {
                    (400, 1.2),
                    (250, 1.15),
                    (110, 1.1)
                }
            },
            {
                caa.ccm.s(),
                {
                    (260, 2.1),
                    (75, 2.3)
                }
            },
            {
                caa.ccm.aA(),
                {
                    (380, 3.7),
                    (200, 3.55),
                    (80, 3.4)
                }
            },
            {
                caa.ccm.D(),
                {
                    (300, 8.9),
                    (140, 9.5)
                }
            },
            {
                caa.ccm.g(),
                {
                    (365, 0.26),
                    (100, 0.28)
                }
            },
            {
                caa.ccm.J(),
                {
                    (450, 5.5),
                    (190, 5.8)
                }
            }
        }
    End Function

    ''' <summary>
    ''' Builds a price timeline for one code, oldest point first. Codes without an entry in
    ''' PriceChanges get a single point 730 days back at the current price.
    ''' </summary>
    Private Function BuildPriceHistory(code As String, currentPrice As Double) As List(Of (Integer, Double))
        Dim history = New List(Of (Integer, Double))()
        Dim changes As (Integer, Double)() = Nothing
        If PriceChanges().TryGetValue(code, changes) Then
            history.AddRange(changes)
        Else
            ' For example, a code without listed changes and a current price of 4.6 yields the
            ' single point (730, 4.6).
            history.Add((730, currentPrice))
        End If

        ' A point at 5 days ago is appended only when the newest tabled price differs from the
        ' material's current price by more than 1e-7. For example, if a table ended at 3.5 and the
        ' current price were 3.6, the point (5, 3.6) would be added. In the shown data every table
        ' ends at its material's seed price, so no point is appended.
        If Math.Abs(history.Last().Item2 - currentPrice) > 0.0000001 Then
            history.Add((5, currentPrice))
        End If

        Return history
    End Function

    ''' <summary>
    ''' Returns the price in effect on the batch day (days before today):
    ''' the last change made on or before that day; before the first change, the first price applies.
    ''' </summary>
    Private Function PriceAt(code As String, currentPrice As Double, daysAgo As Integer) As Double
        ' Each call rebuilds the history, so it always reflects the current PriceChanges table and
        ' the current price passed in.
        Dim history = BuildPriceHistory(code, currentPrice)
        ' Starting from the oldest price covers batches that are older than every change point.
        Dim price = history.First().Item2
        For Each point In history
            ' Because the points run oldest first, the last point whose day count is at least
            ' daysAgo wins. For example, for the price list 540→4.1, 420→3.95, 300→3.7, 200→3.45
            ' at daysAgo 220, the price moves 4.1, then 3.95, then 3.7, and stops at 3.7 because
            ' 200 < 220. At daysAgo 600 no point qualifies, so 4.1 is kept.
            If point.Item1 >= daysAgo Then
                price = point.Item2
            End If
        Next

        Return price
    End Function

    ''' <summary>
    ''' Returns the date "days" days before today at 09:00, formatted with the invariant culture.
    ''' </summary>
    Private Function DateFor(daysAgo As Integer) As String
        ' DateTime.Today is local midnight. Subtracting days and adding 9 hours gives 09:00 on
        ' that day. For example, DateFor(30) is 30 days ago at 09:00.
        Dim moment = DateTime.Today
        moment = moment.AddDays(-daysAgo)
        moment = moment.AddHours(9)
        ' The invariant culture keeps the digits and separators of the stored text independent of
        ' the machine's regional settings.
        Return moment.ToString(caa.ccm.bP(), Globalization.CultureInfo.InvariantCulture)
    End Function

    ''' <summary>
    ''' Demo material price history for the formulation components, with variations that are useful for validation.
    ''' </summary>
    Private Sub InsertPriceHistory(
        connection As SqliteConnection,
        transaction As SqliteTransaction,
        materials As List(Of MaterialSeed))
        ' Writes one row per history point for every seeded material, including materials that
        ' only get the single 730-day point.
        For Each material In materials
            Dim materialId = GetMaterialId(connection, transaction, material.Code)
            For Each point In BuildPriceHistory(material.Code, material.PricePerKg)
                Using command As New SqliteCommand(caa.ccm.bp(), connection, transaction)
                    command.Parameters.AddWithValue(caa.ccm.bO(), materialId)
                    ' The date comes from the point's day count, and the price goes in a separate
                    ' parameter, so each row records when a price took effect.
                    command.Parameters.AddWithValue(caa.ccm.bm(), DateFor(point.Item1))
                    command.Parameters.AddWithValue(caa.ccm.bL(), point.Item2)
                    command.ExecuteNonQuery()
                End Using
            Next
        Next
    End Sub

    ''' <summary>
    ''' Demo links between pairs of materials.
    ''' </summary>
    Private Sub InsertMaterialPairs(
        connection As SqliteConnection,
        transaction As SqliteTransaction)
        ' Each pair is ordered as (first code, second code). Only that direction is inserted, and
        ' the reverse pair is not added by this code.
        Dim pairs As String()() = {
            New String() {
                caa.ccm.M(),
                caa.ccm.Bw()
            },
            New String() {
                caa.ccm.G(),
                caa.ccm.M()
            },
            New String() {
                caa.ccm.G(),
                caa.ccm.Bw()
            },
            New String() {
                caa.ccm.r(),
                caa.ccm.ba()
            }
        }
        ' Both ids are resolved before the insert, so an unknown code in either position throws
        ' and aborts the whole seed.
        For Each pair In pairs
            Dim firstId = GetMaterialId(connection, transaction, pair(0))
            Dim secondId = GetMaterialId(connection, transaction, pair(1))
            Using command As New SqliteCommand(caa.ccm.bQ(), connection, transaction)
                command.Parameters.AddWithValue(caa.ccm.bq(), firstId)
                command.Parameters.AddWithValue(caa.ccm.bR(), secondId)
                command.Parameters.AddWithValue(caa.ccm.bm(), Adesso())
                command.ExecuteNonQuery()
            End Using

            ' The log row is tied to the first material's id, and its message names the second
            ' material's code.
            LogActivity(connection, transaction, caa.ccm.br(), caa.ccm.bJ(), firstId, caa.ccm.bS() & pair(1))
        Next
    End Sub

    ''' <summary>
    ''' Writes one hazard record per listed material, plus one row for each distinct statement.
    ''' Materials not in safetyByCode get no hazard rows.
    ''' </summary>
    Private Sub InsertSafetyData(
        connection As SqliteConnection,
        transaction As SqliteTransaction)
        ' Maps each code to a signal word, pictograms, a comma-separated statement list and a
        ' description. Several materials share identical entries.
        Dim safetyByCode = New Dictionary(Of String, SafetyInfo) From {
            {caa.ccm.p(), CreateSafetyInfo(caa.ccm.bs(), caa.ccm.bT(), caa.ccm.bt(), caa.ccm.bU())},
            {caa.ccm.T(), CreateSafetyInfo(caa.ccm.bu(), caa.ccm.bV(), caa.ccm.bv(), caa.ccm.bW())},
            {caa.ccm.aA(), CreateSafetyInfo(caa.ccm.bs(), caa.ccm.bw(), caa.ccm.bX(), caa.ccm.bx())},
            {caa.ccm.ac(), CreateSafetyInfo(caa.ccm.bu(), caa.ccm.bY(), caa.ccm.by(), caa.ccm.bZ())},
            {caa.ccm.h(), CreateSafetyInfo(caa.ccm.Bv(), caa.ccm.Bv(), caa.ccm.bz(), caa.ccm.CA())},
            {caa.ccm.M(), CreateSafetyInfo(caa.ccm.Bv(), caa.ccm.Bv(), caa.ccm.Bv(), caa.ccm.Ca())},
            {caa.ccm.g(), CreateSafetyInfo(caa.ccm.Bv(), caa.ccm.Bv(), caa.ccm.Bv(), caa.ccm.Ca())},
            {caa.ccm.m(), CreateSafetyInfo(caa.ccm.Bv(), caa.ccm.Bv(), caa.ccm.Bv(), caa.ccm.Ca())},
            {caa.ccm.H(), CreateSafetyInfo(caa.ccm.Bv(), caa.ccm.Bv(), caa.ccm.Bv(), caa.ccm.Ca())},
            {caa.ccm.E(), CreateSafetyInfo(caa.ccm.bu(), caa.ccm.CB(), caa.ccm.Cb(), caa.ccm.CC())},
            {caa.ccm.F(), CreateSafetyInfo(caa.ccm.bs(), caa.ccm.Cc(), caa.ccm.CD(), caa.ccm.Cd())},
            {caa.ccm.f(), CreateSafetyInfo(caa.ccm.bs(), caa.ccm.Cc(), caa.ccm.CE(), caa.ccm.Ce())},
            {caa.ccm.Q(), CreateSafetyInfo(caa.ccm.bs(), caa.ccm.bT(), caa.ccm.CF(), caa.ccm.Cf())},
            {caa.ccm.q(), CreateSafetyInfo(caa.ccm.bs(), caa.ccm.CG(), caa.ccm.Cg(), caa.ccm.Cf())},
            {caa.ccm.R(), CreateSafetyInfo(caa.ccm.bs(), caa.ccm.bT(), caa.ccm.CF(), caa.ccm.CH())},
            {caa.ccm.r(), CreateSafetyInfo(caa.ccm.bs(), caa.ccm.bT(), caa.ccm.bt(), caa.ccm.Ch())},
            {caa.ccm.S(), CreateSafetyInfo(caa.ccm.bs(), caa.ccm.bT(), caa.ccm.CI(), caa.ccm.Ci())},
            {caa.ccm.s(), CreateSafetyInfo(caa.ccm.bs(), caa.ccm.bT(), caa.ccm.CF(), caa.ccm.CJ())},
            {caa.ccm.I(), CreateSafetyInfo(caa.ccm.Bv(), caa.ccm.Bv(), caa.ccm.Cj(), caa.ccm.CK())},
            {caa.ccm.Bw(), CreateSafetyInfo(caa.ccm.Bv(), caa.ccm.Bv(), caa.ccm.Bv(), caa.ccm.Ca())},
            {caa.ccm.G(), CreateSafetyInfo(caa.ccm.Bv(), caa.ccm.Bv(), caa.ccm.Bv(), caa.ccm.Ca())},
            {caa.ccm.ba(), CreateSafetyInfo(caa.ccm.bs(), caa.ccm.bT(), caa.ccm.bt(), caa.ccm.Ch())},
            {caa.ccm.J(), CreateSafetyInfo(caa.ccm.Bv(), caa.ccm.Bv(), caa.ccm.bz(), caa.ccm.CA())}
        }
        Dim extraStatements As New Dictionary(Of String, String) From {
            {caa.ccm.p(), caa.ccm.Ck()},
            {caa.ccm.T(), caa.ccm.CL()},
            {caa.ccm.aA(), caa.ccm.Cl()},
            {caa.ccm.ac(), caa.ccm.CM()},
            {caa.ccm.E(), caa.ccm.Cm()},
            {caa.ccm.F(), caa.ccm.CN()},
            {caa.ccm.f(), caa.ccm.Cn()},
            {caa.ccm.Q(), caa.ccm.CO()},
            {caa.ccm.q(), caa.ccm.Co()},
            {caa.ccm.R(), caa.ccm.CP()},
            {caa.ccm.r(), caa.ccm.Cp()},
            {caa.ccm.S(), caa.ccm.CQ()},
            {caa.ccm.s(), caa.ccm.CP()},
            {caa.ccm.I(), caa.ccm.Cq()},
            {caa.ccm.ba(), caa.ccm.Cp()}
        }
        For Each entry In safetyByCode
            Dim materialId = GetMaterialId(connection, transaction, entry.Key)
            Dim info = entry.Value
            Dim statements = New List(Of String)()
            ' A statement field equal to the Bv() value contributes nothing. Any other value is
            ' split on commas.
            If info.Statements <> caa.ccm.Bv() Then
                statements.AddRange(info.Statements.Split(","c))
            End If

            Dim extra As String = Nothing
            ' Codes missing from extraStatements keep only their base statements.
            If extraStatements.TryGetValue(entry.Key, extra) Then
                statements.AddRange(extra.Split(","c))
            End If

            Using command As New SqliteCommand(caa.ccm.CR(), connection, transaction)
                command.Parameters.AddWithValue(caa.ccm.Cr(), materialId)
                command.Parameters.AddWithValue(caa.ccm.CS(), info.SignalWord)
                command.Parameters.AddWithValue(caa.ccm.Cs(), info.Pictograms)
                ' A fixed suffix is appended to every stored description.
                command.Parameters.AddWithValue(caa.ccm.bo(), info.Description & caa.ccm.CT())
                command.ExecuteNonQuery()
            End Using

            ' Each fragment is trimmed before deduplication, so "A, B" and "B,A" produce only two
            ' rows. Each remaining statement is inserted as its own row for the material.
            For Each statement In statements.Select(Function(s) s.Trim()).Distinct()
                Using statementCommand As New SqliteCommand(caa.ccm.Ct(), connection, transaction)
                    statementCommand.Parameters.AddWithValue(caa.ccm.Cr(), materialId)
                    statementCommand.Parameters.AddWithValue(caa.ccm.bL(), statement)
                    statementCommand.ExecuteNonQuery()
                End Using
            Next
        Next
    End Sub

    ''' <summary>
    ''' A small factory that fills SafetyInfo's public fields.
    ''' </summary>
    Private Function CreateSafetyInfo(
        signalWord As String,
        pictograms As String,
        statements As String,
        description As String) As SafetyInfo
        Return New SafetyInfo With {.SignalWord = signalWord, .Pictograms = pictograms, .Statements = statements, .Description = description}
    End Function

    ''' <summary>
    ''' Creates a batch with its day and its components with percentages.
    ''' </summary>
    Private Function CreateBatch(
        days As Integer,
        note As String,
        ParamArray componenti As (String, Double)()) As BatchSeed
        ' Percentages are stored exactly as given, without normalising. The summary later divides
        ' by their total, so its ratios do not require the total to be 100.
        Dim batch As New BatchSeed With {.DaysAgo = days, .VersionNote = note}
        ' The ParamArray tuples are copied in order, so component order matches the argument
        ' order.
        For Each component In componenti
            batch.Components.Add((component.Item1, component.Item2))
        Next

        Return batch
    End Function

    ''' <summary>
    ''' Reads the components of a batch with the price in effect on the batch day.
    ''' </summary>
    Private Function ReadBatchComponents(
        connection As SqliteConnection,
        transaction As SqliteTransaction,
        batch As BatchSeed) As List(Of BatchComponent)
        ' Runs one lookup per component and pairs the stored material properties with the batch
        ' percentage and the price that applied on the batch's day.
        Dim components = New List(Of BatchComponent)()
        For Each component In batch.Components
            ' Columns are read by position: 0 is the id, 1 the category, 2 the stored price, then
            ' density, pH, viscosity, solids by weight and by volume, VOC and critical PVC. The
            ' query's column order must match these ordinals.
            Using command As New SqliteCommand(caa.ccm.CU(), connection, transaction)
                command.Parameters.AddWithValue(caa.ccm.bL(), component.Item1)
                Using reader = command.ExecuteReader()
                    ' An unknown code throws the same message format as GetMaterialId, which
                    ' aborts the seed.
                    If Not reader.Read() Then
                        Throw New InvalidOperationException(caa.ccm.bl() & component.Item1)
                    End If

                    ' The stored price is only the current price passed to PriceAt. For example, a
                    ' component tabled as 480→1.72, 330→1.68, 210→1.62, 100→1.55 is priced at 1.68
                    ' in a batch 220 days old and at 1.72 in a batch 520 days old.
                    components.Add(New BatchComponent With {
                        .MaterialId = reader.GetInt32(0),
                        .Percentage = component.Item2,
                        .Category = reader.GetString(1),
                        .Price = PriceAt(component.Item1, reader.GetDouble(2), batch.DaysAgo), 'prezzo storico in vigore al giorno del batch.
                        .Density = reader.GetDouble(3),
                        .Ph = reader.GetDouble(4),
                        .Viscosity = reader.GetDouble(5),
                        .SolidsWeight = reader.GetDouble(6),
                        .SolidsVolume = reader.GetDouble(7),
                        .VocContent = reader.GetDouble(8),
                        .CriticalPvc = reader.GetDouble(9)
                    })
                End Using
            End Using
        Next

        Return components
    End Function

    ''' <summary>
    ''' Batches must be ordered oldest first. The first batch creates the formula, and each batch
    ''' then adds component rows, refreshes the summary and registers a version. With an empty batch
    ''' list, no formula row is inserted and the final log call receives id 0.
    ''' </summary>
    Private Sub InsertFormula(
        connection As SqliteConnection,
        transaction As SqliteTransaction,
        code As String,
        name As String,
        category As String,
        description As String,
        instructions As String,
        batches As List(Of BatchSeed))
        ' Holds the id returned by the insert at index 0. Later batches need it for their update,
        ' component and version calls.
        Dim formulaId = 0
        For index = 0 To batches.Count - 1
            Dim batch = batches(index)
            Dim batchDate = DateFor(batch.DaysAgo)
            ' Components are read and priced before any write for this batch, so a missing code
            ' throws before the formula row or its components are touched.
            Dim components = ReadBatchComponents(connection, transaction, batch)
            If index = 0 Then
                Using command As New SqliteCommand(caa.ccm.Cu(), connection, transaction)
                    command.Parameters.AddWithValue(caa.ccm.CV(), code)
                    command.Parameters.AddWithValue(caa.ccm.Cv(), name)
                    command.Parameters.AddWithValue(caa.ccm.CW(), description)
                    ' The creation date is set 30 days before the first batch. For example, a
                    ' first batch 520 days ago gives a creation date 550 days ago.
                    command.Parameters.AddWithValue(caa.ccm.Cw(), DateFor(batch.DaysAgo + 30))
                    command.Parameters.AddWithValue(caa.ccm.CX(), batchDate)
                    command.Parameters.AddWithValue(caa.ccm.Cx(), category)
                    command.Parameters.AddWithValue(caa.ccm.CY(), instructions)
                    ' The insert returns the new id as a scalar, which is converted to Integer and
                    ' kept for all later batches.
                    formulaId = Convert.ToInt32(command.ExecuteScalar())
                End Using
            Else
                ' Later batches only move the formula's batch date forward, to the date of the
                ' current batch.
                Using command As New SqliteCommand(caa.ccm.Cy(), connection, transaction)
                    command.Parameters.AddWithValue(caa.ccm.CX(), batchDate)
                    command.Parameters.AddWithValue(caa.ccm.CZ(), formulaId)
                    command.ExecuteNonQuery()
                End Using
            End If

            ' Every batch writes its own set of component rows under the same formula id.
            For Each component In components
                Using componentCommand As New SqliteCommand(caa.ccm.Cz(), connection, transaction)
                    componentCommand.Parameters.AddWithValue(caa.ccm.CZ(), formulaId)
                    componentCommand.Parameters.AddWithValue(caa.ccm.bO(), component.MaterialId)
                    componentCommand.Parameters.AddWithValue(caa.ccm.Cs(), component.Percentage)
                    ' The percentage is passed twice, once as given and once rounded to 3
                    ' decimals, for example 27.05 and 27.05, or 1.2345 and 1.235.
                    componentCommand.Parameters.AddWithValue(caa.ccm.cA(), Math.Round(component.Percentage, 3))
                    componentCommand.Parameters.AddWithValue(caa.ccm.ca(), component.Price)
                    ' Line cost is the percentage multiplied by the price, rounded to 2 decimals.
                    ' For example, 38 × 1.72 = 65.36 for a 520-day batch, and 26 × 1.68 = 43.68
                    ' for a 220-day one.
                    componentCommand.Parameters.AddWithValue(caa.ccm.bL(), Math.Round(component.Percentage * component.Price, 2))
                    componentCommand.ExecuteNonQuery()
                End Using
            Next

            ' The summary is recomputed from this batch's components alone, so the update for the
            ' last batch runs last.
            UpdateFormulaSummary(connection, transaction, formulaId, components)
            ' The version uses the batch's note and date, and is registered after the summary
            ' update for that batch.
            MacroMix.VersioniFormule.RegistraVersione(connection, transaction, formulaId, batch.VersionNote, batchDate, caa.ccm.cB())
        Next

        ' One activity row is written per formula after all its batches, and its message combines
        ' the formula's code and name.
        LogActivity(connection, transaction, caa.ccm.bi(), caa.ccm.cb(), formulaId, caa.ccm.cC() & code & caa.ccm.bK() & name)
    End Sub

    ''' <summary>
    ''' Computes and stores the weighted summary values of a formula from its batch components.
    ''' </summary>
    Private Sub UpdateFormulaSummary(
        connection As SqliteConnection,
        transaction As SqliteTransaction,
        formulaId As Integer,
        components As List(Of BatchComponent))
        ' Percentages are treated as masses, and volume is mass divided by density. Every ratio is
        ' guarded so that an empty or zero total yields 0 instead of a division by zero.
        Dim totalMass As Double
        Dim totalVolume As Double
        Dim solidsVolume As Double
        Dim solidsMass As Double
        Dim vocMass As Double
        Dim pigmentMass As Double
        Dim pigmentVolume As Double
        Dim binderSolidsVolume As Double
        Dim criticalPvcSum As Double
        Dim criticalPvcVolume As Double
        Dim phSum As Double
        Dim phWeight As Double
        Dim logViscositySum As Double
        Dim logViscosityWeight As Double
        Dim totalCost As Double
        For Each component In components
            Dim mass = component.Percentage
            ' Components with zero density, such as seeds without that property set, add mass but
            ' no volume. For example, 20 parts at density 4.0 give 5.0 volume, and 27.05 parts at
            ' density 1.0 give 27.05.
            Dim volume = If(component.Density > 0, mass / component.Density, 0.0)
            totalMass += mass
            totalVolume += volume
            ' The total cost uses unrounded mass × price, unlike the rounded line cost stored per
            ' component row.
            totalCost += mass * component.Price
            ' Solids volume and solids mass scale each component by its percentage solids. For
            ' example, 38 parts at density 1.06 and 48% solids by volume give about 35.85 × 0.48 ≈
            ' 17.21.
            solidsVolume += volume * component.SolidsVolume / 100.0
            solidsMass += mass * component.SolidsWeight / 100.0
            vocMass += mass * component.VocContent / 100.0

            ' The category is lowercased before matching, so the case values are compared against
            ' lowercase text. Three category values count as pigment and one as binder, and all
            ' other categories only affect the totals.
            Select Case component.Category.ToLowerInvariant()
                Case caa.ccm.cc(), caa.ccm.cD(), caa.ccm.cd()
                    pigmentMass += mass
                    pigmentVolume += volume
                    ' Only pigment components with a positive critical PVC and a positive volume
                    ' take part in the volume-weighted critical PVC average.
                    If component.CriticalPvc > 0 AndAlso volume > 0 Then
                        criticalPvcSum += component.CriticalPvc * volume
                        criticalPvcVolume += volume
                    End If

                ' Only the solid part of the binder volume counts toward the PVC denominator.
                Case caa.ccm.cE()
                    binderSolidsVolume += volume * component.SolidsVolume / 100.0
            End Select

            ' pH is a mass-weighted mean over components with a positive pH. Components left at 0
            ' are excluded, not counted as pH 0.
            If component.Ph > 0 AndAlso mass > 0 Then
                phSum += component.Ph * mass
                phWeight += mass
            End If

            ' Viscosity is combined as a mass-weighted mean of logarithms. Zero values are skipped
            ' because Log(0) is negative infinity.
            If component.Viscosity > 0 AndAlso mass > 0 Then
                logViscositySum += Math.Log(component.Viscosity) * mass
                logViscosityWeight += mass
            End If
        Next

        ' Binder mass uses its own case-insensitive comparison against a separate category value,
        ' independent of the Select Case above.
        Dim binderMass As Double = components.Where(Function(c) c.Category.Equals(caa.ccm.u(), StringComparison.OrdinalIgnoreCase)).Sum(Function(c) c.Percentage)
        Using command As New SqliteCommand(caa.ccm.ce(), connection, transaction)
            ' Density is total mass over total volume. For example, 100 parts occupying 62.5
            ' volume give 1.6.
            command.Parameters.AddWithValue(caa.ccm.bm(), If(totalVolume > 0, totalMass / totalVolume, 0.0))
            ' PVC is pigment volume over pigment plus binder solids volume, times 100. For
            ' example, 5 and 15 give 25.
            command.Parameters.AddWithValue(caa.ccm.Cs(), If(pigmentVolume + binderSolidsVolume > 0, pigmentVolume / (pigmentVolume + binderSolidsVolume) * 100.0, 0.0))
            command.Parameters.AddWithValue(caa.ccm.bL(), If(criticalPvcVolume > 0, criticalPvcSum / criticalPvcVolume, 0.0))
            ' VOC mass is divided by total volume and scaled by 1000.
            command.Parameters.AddWithValue(caa.ccm.cF(), If(totalVolume > 0, vocMass / totalVolume * 1000.0, 0.0))
            ' Cost per unit mass is total cost over total mass. The unnormalised total cost
            ' follows as its own parameter.
            command.Parameters.AddWithValue(caa.ccm.ca(), If(totalMass > 0, totalCost / totalMass, 0.0))
            command.Parameters.AddWithValue(caa.ccm.cf(), totalCost)
            command.Parameters.AddWithValue(caa.ccm.cG(), If(totalMass > 0, vocMass / totalMass * 100.0, 0.0))
            command.Parameters.AddWithValue(caa.ccm.cg(), If(totalMass > 0, solidsMass / totalMass * 100.0, 0.0))
            command.Parameters.AddWithValue(caa.ccm.cH(), If(totalVolume > 0, solidsVolume / totalVolume * 100.0, 0.0))
            ' The pigment-to-binder ratio is a mass ratio. For example, 30 parts of pigment and 38
            ' parts of binder give about 0.79.
            command.Parameters.AddWithValue(caa.ccm.ch(), If(binderMass > 0, pigmentMass / binderMass, 0.0))
            command.Parameters.AddWithValue(caa.ccm.cI(), If(phWeight > 0, phSum / phWeight, 0.0))
            ' Exponentiating the weighted log mean gives a weighted geometric mean. For example,
            ' equal masses at 100 and 10000 give exp((4.605 + 9.210) / 2) = 1000.
            command.Parameters.AddWithValue(caa.ccm.ci(), If(logViscosityWeight > 0, Math.Exp(logViscositySum / logViscosityWeight), 0.0))
            command.Parameters.AddWithValue(caa.ccm.Cr(), formulaId)
            command.ExecuteNonQuery()
        End Using
    End Sub

    ''' <summary>
    ''' Builds the second formula's description by joining fixed parts with one separator, in the
    ''' order listed.
    ''' </summary>
    Private Function SecondFormulaText() As String
        Return String.Join(caa.ccm.cJ(), caa.ccm.cj(), caa.ccm.cK(), caa.ccm.Bv(), caa.ccm.ck(), caa.ccm.cL(), caa.ccm.cl(), caa.ccm.cM(), caa.ccm.cm(), caa.ccm.Bv(), caa.ccm.cN(), caa.ccm.cn(), caa.ccm.cO(), caa.ccm.co(), caa.ccm.cP(), caa.ccm.cp(), caa.ccm.Bv(), caa.ccm.cQ(), caa.ccm.cq())
    End Function

    ''' <summary>
    ''' Builds the first formula's description the same way, from its own list of parts.
    ''' </summary>
    Private Function FirstFormulaText() As String
        Return String.Join(caa.ccm.cJ(), caa.ccm.cR(), caa.ccm.cr(), caa.ccm.Bv(), caa.ccm.cS(), caa.ccm.cs(), caa.ccm.Bv(), caa.ccm.ck(), caa.ccm.cT(), caa.ccm.ct(), caa.ccm.Bv(), caa.ccm.cN(), caa.ccm.cU(), caa.ccm.cu(), caa.ccm.cV(), caa.ccm.cv())
    End Function

    ''' <summary>
    ''' Builds the third formula's description from a longer list of parts with the same separator.
    ''' </summary>
    Private Function ThirdFormulaText() As String
        Return String.Join(caa.ccm.cJ(), caa.ccm.cW(), caa.ccm.cw(), caa.ccm.Bv(), caa.ccm.cX(), caa.ccm.cx(), caa.ccm.cY(), caa.ccm.cy(), caa.ccm.cZ(), caa.ccm.Bv(), caa.ccm.cz(), caa.ccm.DA(), caa.ccm.Da(), caa.ccm.DB(), caa.ccm.Bv(), caa.ccm.Db(), caa.ccm.DC(), caa.ccm.Dc(), caa.ccm.DD(), caa.ccm.Dd(), caa.ccm.Bv(), caa.ccm.cQ(), caa.ccm.DE())
    End Function

    ''' <summary>
    ''' Inserts the fixed supplier rows directly on the connection, without a transaction, so each
    ''' row is committed as it executes. A failure part-way through leaves the earlier rows in
    ''' place.
    ''' </summary>
    Public Sub SeedSuppliers(
        connection As SqliteConnection)
        ' Each row holds ten values in a fixed positional order. Only the last value is numeric.
        Dim rows = New List(Of String()) From {
            New String() {caa.ccm.v(), caa.ccm.De(), caa.ccm.DF(), caa.ccm.Df(), caa.ccm.DG(), caa.ccm.Dg(), caa.ccm.DH(), caa.ccm.Dh(), caa.ccm.DI(), caa.ccm.Di()},
            New String() {caa.ccm.aG(), caa.ccm.DJ(), caa.ccm.Dj(), caa.ccm.DK(), caa.ccm.Dk(), caa.ccm.DL(), caa.ccm.Dl(), caa.ccm.DM(), caa.ccm.Dm(), caa.ccm.DN()},
            New String() {caa.ccm.y(), caa.ccm.Dn(), caa.ccm.[DO](), caa.ccm.[Do](), caa.ccm.DP(), caa.ccm.Dp(), caa.ccm.DQ(), caa.ccm.Dq(), caa.ccm.DR(), caa.ccm.Dr()},
            New String() {caa.ccm.aJ(), caa.ccm.DS(), caa.ccm.Ds(), caa.ccm.DT(), caa.ccm.Dt(), caa.ccm.DU(), caa.ccm.DH(), caa.ccm.Du(), caa.ccm.DI(), caa.ccm.DV()},
            New String() {caa.ccm.am(), caa.ccm.Dv(), caa.ccm.DW(), caa.ccm.Dw(), caa.ccm.DX(), caa.ccm.Dx(), caa.ccm.DY(), caa.ccm.Dy(), caa.ccm.DZ(), caa.ccm.Dz()},
            New String() {caa.ccm.aT(), caa.ccm.dA(), caa.ccm.da(), caa.ccm.dB(), caa.ccm.db(), caa.ccm.dC(), caa.ccm.DQ(), caa.ccm.dc(), caa.ccm.Dm(), caa.ccm.dD()},
            New String() {caa.ccm.BN(), caa.ccm.dd(), caa.ccm.DF(), caa.ccm.dE(), caa.ccm.de(), caa.ccm.dF(), caa.ccm.Dl(), caa.ccm.df(), caa.ccm.dG(), caa.ccm.dg()},
            New String() {caa.ccm.Bx(), caa.ccm.dH(), caa.ccm.dh(), caa.ccm.dI(), caa.ccm.di(), caa.ccm.dJ(), caa.ccm.dj(), caa.ccm.dK(), caa.ccm.Dm(), caa.ccm.dk()}
        }
        For Each row In rows
            Using command As New SqliteCommand(caa.ccm.dL(), connection)
                command.Parameters.AddWithValue(caa.ccm.bo(), row(0))
                command.Parameters.AddWithValue(caa.ccm.bL(), row(1))
                command.Parameters.AddWithValue(caa.ccm.dl(), row(2))
                command.Parameters.AddWithValue(caa.ccm.bn(), row(3))
                command.Parameters.AddWithValue(caa.ccm.bq(), row(4))
                command.Parameters.AddWithValue(caa.ccm.dM(), row(5))
                command.Parameters.AddWithValue(caa.ccm.dm(), row(6))
                command.Parameters.AddWithValue(caa.ccm.cF(), row(7))
                command.Parameters.AddWithValue(caa.ccm.Cs(), row(8))
                ' The tenth value is parsed as an integer with the invariant culture. A value that
                ' is not a plain integer throws FormatException and stops the remaining inserts.
                command.Parameters.AddWithValue(caa.ccm.dN(), Integer.Parse(row(9), Globalization.CultureInfo.InvariantCulture))
                command.ExecuteNonQuery()
            End Using
        Next
    End Sub

    ''' <summary>
    ''' Each public property here maps by name to a materials column through InsertMaterial's
    ''' reflection, so renaming, adding or removing a property changes the insert statement.
    ''' </summary>
    Private Class MaterialSeed
        Public Property Code As String = caa.ccm.Bv()
        Public Property Name As String = caa.ccm.Bv()
        Public Property Category As String = caa.ccm.Bv()
        Public Property Family As String = caa.ccm.Bv()
        Public Property Supplier As String = caa.ccm.Bv()
        Public Property TradeName As String = caa.ccm.Bv()
        Public Property PricePerKg As Double
        Public Property Density As Double
        Public Property Ph As Double
        Public Property Viscosity As Double
        Public Property SolidsWeight As Double
        Public Property SolidsVolume As Double
        Public Property SolventContent As Double
        Public Property ParticleSize As Double
        Public Property OilAbsorption As Double
        Public Property Whiteness As Double
        Public Property PigmentType As String = caa.ccm.Bv()
        Public Property TintingStrength As Double
        Public Property HidingPower As Double
        Public Property GlassTransition As Double
        Public Property Mfft As Double
        Public Property EpoxyEquivalent As Double
        Public Property EpoxyFunctionality As Double
        Public Property AmineEquivalent As Double
        Public Property AmineFunctionality As Double
        Public Property HydroxylValue As Double
        Public Property HydroxylEquivalent As Double
        Public Property AcidValue As Double
        Public Property NcoContent As Double
        Public Property NcoEquivalent As Double
        Public Property NcoFunctionality As Double
        Public Property PigmentContent As Double
        Public Property CriticalPvc As Double
        Public Property WaterContent As Double
        Public Property VocContent As Double
        ''' <summary>
        ''' Materials that leave this unset are stored with 12.
        ''' </summary>
        Public Property ShelfLifeMonths As Integer = 12
        Public Property Notes As String = caa.ccm.Bv()
        ''' <summary>
        ''' Only one seed sets this to 1. All others keep 0.
        ''' </summary>
        Public Property Preferred As Integer = 0
    End Class

    ''' <summary>
    ''' Uses public fields, not properties. InsertSafetyData reads them directly.
    ''' </summary>
    Private Class SafetyInfo
        Public SignalWord As String = caa.ccm.Bv()
        Public Pictograms As String = caa.ccm.Bv()
        Public Statements As String = caa.ccm.Bv()
        Public Description As String = caa.ccm.Bv()
    End Class

    ''' <summary>
    ''' The per-batch working copy of a material. It pairs database properties with the batch
    ''' percentage and the historical price used by the summary.
    ''' </summary>
    Private Class BatchComponent
        Public Property MaterialId As Integer
        Public Property Percentage As Double
        Public Property Category As String
        Public Property Price As Double
        Public Property Density As Double
        Public Property Ph As Double
        Public Property Viscosity As Double
        Public Property SolidsWeight As Double
        Public Property SolidsVolume As Double
        Public Property VocContent As Double
        Public Property CriticalPvc As Double
    End Class

    ''' <summary>
    ''' DaysAgo drives the batch date, the price lookup and, for the first batch, the formula's
    ''' creation date. Components holds (code, percentage) pairs in argument order.
    ''' </summary>
    Private Class BatchSeed
        Public DaysAgo As Integer
        Public VersionNote As String = caa.ccm.Bv()
        Public Components As New List(Of (String, Double))()
    End Class

End Module
End Namespace
