' Copies one row of the GenioJ table, picked by its NOMBRE value, out of the SQL Server Compact
' database file named by DirectorioMatrices and sqlFileName and writes it to the table addressed
' by the character 'J'. GuardaRegistroJ opens the connection and a data reader through
' SqlConexionNueva and SqlLlenarDataReader, then turns each column into text ending in charSep.
' Every column is read before the first write call. The writes then run in a fixed order against
' the same 'J' target: one InsertEnTabla, one AsignaEnTabla per column in the same order as the
' reads, then one PostEnTabla.
Imports FoxPro
Imports System.Data.SqlServerCe

Partial Public Class ResumenMatriz
    Inherits DevExpress.XtraEditors.XtraForm

    ''' <summary>
    ''' The nombre argument is the only value that reaches the query, with its quotes doubled. The
    ''' method returns nothing and shows no message, so the caller cannot tell whether a row was
    ''' written.
    ''' </summary>
    Public Sub GuardaRegistroJ(ByVal nombre As String, ByVal obra As String)

        '---------------------------------------------------------------------------------------------
        'GUARDAR LA LINEA DE TRABAJO EN LA TABLA GenioJ
        '---------------------------------------------------------------------------------------------

        Dim rd As SqlCeDataReader
        ' sql is declared but never assigned; SQL1 holds the SELECT text that is actually run.
        Dim sql, SQL1 As String, NOMBRE_REG As String
        ' Each of these locals takes the name of the GenioJ column it holds. The same name appears
        ' again as the field name in the matching AsignaEnTabla call, so renaming a column means
        ' changing its read, its local and its write together.
        Dim COSTO_BASE As String, COSTO_LLAN As String, VIDA_UTIL As String, HORAS_AN As String
        Dim SEGURO As String, TASA_INTER As String, MANTENIMIE As String, RESCATE As String
        Dim ALMACENAJE As String, OTROS As String, TOTAL As String, RENTA_HORA As String
        Dim RMAX As String, RMIN As String, RINC As String, HAMAX As String, HAMIN As String
        Dim HAINC As String, VMAX As String, VMIN As String, VINC As String, IMAX As String
        Dim IMIN As String, IINC As String, SMAX As String, SMIN As String, SINC As String
        Dim QMAX As String, QMIN As String, QINC As String, VALOR As String, INAC_TOTAL As String
        Dim MOTOR As String, OTRO As String, VE_LLANTAS As String, POTENCIA As String, FAC_OPERA As String
        Dim POTENCIAL As String, COEF_COMB As String, CAP_CARTER As String, T_CAMBIO As String, COEF_ACEIT As String
        Dim C_COMBUSTI As String, C_LUBRICAN As String, C_LLANTAS As String, COSTOTOTIN As String
        Dim MONEDA As String, VER96 As String, SAL_GRA As String, ESPE_TOTAL As String, COSTOTOTES As String
        Dim NUM_LLANTA As String, HORAS_JOR As String, P_LUB As String, P_COMB As String
        Dim P_LLAN As String, COSTO_BASO As String, COSTO_LLAO As String, MESES_ANO As String
        Dim CAPINS As String, GRUPO As String, COSTO_PIEZ As String, COSTO_PIEO As String
        Dim VE_PIEZ As String, C_PIEZ As String, P_PIEZ As String, POTENCIAKW As String, FACOPERAKW As String
        ' strConex is the full path of the database file, which is passed to SqlConexionNueva as
        ' the connection argument.
        Dim strConex As String
        Dim continuar As Boolean
        ' cnn and rd are declared without values and are assigned nowhere in this method, so both
        ' depend on what the two helper calls below leave in them.
        Dim cnn As SqlCeConnection

        ' With DirectorioMatrices as C:\Matrices and sqlFileName as datos.sdf, the path becomes
        ' C:\Matrices\datos.sdf. A trailing backslash on the directory would give a doubled
        ' separator, because one is always added here.
        strConex = DirectorioMatrices & "\" & sqlFileName
        ' continuar is set to True before each helper call, so every call starts from the same
        ' flag value. The method does not read the flag afterwards.
        continuar = True
        SqlConexionNueva(strConex, cnn, continuar)

        ' Only placeholder {1} is used, so the filter is built from nombre alone. Doubling single
        ' quotes keeps a name such as O'Brien inside the literal: the filter becomes NOMBRE =
        ' 'O''Brien'.
        SQL1 = String.Format("SELECT * FROM GenioJ WHERE NOMBRE = '{1}'", obra, Replace(nombre, "'", "''"))
        continuar = True
        ' The reader is opened on the connection set up just above, so this call must stay after
        ' SqlConexionNueva.
        SqlLlenarDataReader(rd, cnn, SQL1, continuar, True)

        ' Everything below, including the insert into J, runs only when a row is found (a SQL CE
        ' reader's RecordsAffected is -1 for a SELECT). Otherwise the method ends without touching J.
        ' Only the first matching row is read. If several GenioJ rows share the same NOMBRE, the
        ' rest are ignored.
        If rd.Read Then

            ' Columns are read by name. If GenioJ has no column with a given name, the read raises
            ' an exception here, before InsertEnTabla runs, so nothing is written to J. Each value
            ' is concatenated with charSep, so the text held in each local always ends in the
            ' separator. For example, a COSTO_BASE of 1500 becomes 1500 followed by charSep.
            NOMBRE_REG = rd("NOMBRE") & charSep
            COSTO_BASE = rd("COSTO_BASE") & charSep
            COSTO_LLAN = rd("COSTO_LLAN") & charSep
            VIDA_UTIL = rd("VIDA_UTIL") & charSep
            HORAS_AN = rd("HORAS_AN") & charSep
            SEGURO = rd("SEGURO") & charSep
            TASA_INTER = rd("TASA_INTER") & charSep
            MANTENIMIE = rd("MANTENIMIE") & charSep
            RESCATE = rd("RESCATE") & charSep
            ALMACENAJE = rd("ALMACENAJE") & charSep
            OTROS = rd("OTROS") & charSep
            TOTAL = rd("TOTAL") & charSep
            RENTA_HORA = rd("RENTA_HORA") & charSep
            RMAX = rd("RMAX") & charSep
            RMIN = rd("RMIN") & charSep
            RINC = rd("RINC") & charSep
            HAMAX = rd("HAMAX") & charSep
            HAMIN = rd("HAMIN") & charSep
            HAINC = rd("HAINC") & charSep
            VMAX = rd("VMAX") & charSep
            VMIN = rd("VMIN") & charSep
            VINC = rd("VINC") & charSep
            IMAX = rd("IMAX") & charSep
            IMIN = rd("IMIN") & charSep
            IINC = rd("IINC") & charSep
            SMAX = rd("SMAX") & charSep
            SMIN = rd("SMIN") & charSep
            SINC = rd("SINC") & charSep
            QMAX = rd("QMAX") & charSep
            QMIN = rd("QMIN") & charSep
            QINC = rd("QINC") & charSep
            VALOR = rd("VALOR") & charSep
            INAC_TOTAL = rd("INAC_TOTAL") & charSep
            MOTOR = rd("MOTOR") & charSep
            OTRO = rd("OTRO") & charSep
            VE_LLANTAS = rd("VE_LLANTAS") & charSep
            POTENCIA = rd("POTENCIA") & charSep
            FAC_OPERA = rd("FAC_OPERA") & charSep
            POTENCIAL = rd("POTENCIAL") & charSep
            COEF_COMB = rd("COEF_COMB") & charSep
            CAP_CARTER = rd("CAP_CARTER") & charSep
            T_CAMBIO = rd("T_CAMBIO") & charSep
            COEF_ACEIT = rd("COEF_ACEIT") & charSep
            C_COMBUSTI = rd("C_COMBUSTI") & charSep
            C_LUBRICAN = rd("C_LUBRICAN") & charSep
            C_LLANTAS = rd("C_LLANTAS") & charSep
            COSTOTOTIN = rd("COSTOTOTIN") & charSep
            MONEDA = rd("MONEDA") & charSep
            VER96 = rd("VER96") & charSep
            SAL_GRA = rd("SAL_GRA") & charSep
            ESPE_TOTAL = rd("ESPE_TOTAL") & charSep
            ' These reads have no type conversion of their own. Whatever text the & operator
            ' produces for each column type is what gets written to J.
            COSTOTOTES = rd("COSTOTOTES") & charSep
            NUM_LLANTA = rd("NUM_LLANTA") & charSep
            HORAS_JOR = rd("HORAS_JOR") & charSep
            P_LUB = rd("P_LUB") & charSep
            P_COMB = rd("P_COMB") & charSep
            P_LLAN = rd("P_LLAN") & charSep
            COSTO_BASO = rd("COSTO_BASO") & charSep
            COSTO_LLAO = rd("COSTO_LLAO") & charSep
            MESES_ANO = rd("MESES_ANO") & charSep
            CAPINS = rd("CAPINS") & charSep
            GRUPO = rd("GRUPO") & charSep
            COSTO_PIEZ = rd("COSTO_PIEZ") & charSep
            COSTO_PIEO = rd("COSTO_PIEO") & charSep
            VE_PIEZ = rd("VE_PIEZ") & charSep
            C_PIEZ = rd("C_PIEZ") & charSep
            P_PIEZ = rd("P_PIEZ") & charSep
            POTENCIAKW = rd("POTENCIAKW") & charSep
            ' This is the last of 69 column reads, matching the 69 AsignaEnTabla calls below one
            ' for one.
            FACOPERAKW = rd("FACOPERAKW") & charSep

            ' InsertEnTabla runs only after all 69 values have been read, so a failed column read
            ' never leaves the J sequence started without its AsignaEnTabla and PostEnTabla calls.
            Call InsertEnTabla("J"c)

            ' Both arguments go in as character arrays, and both the field name and the value end
            ' in charSep. The name is the GenioJ column name itself, so the target for 'J' is
            ' addressed with the same field names as the source table.
            Call AsignaEnTabla(("NOMBRE" & charSep).ToCharArray, NOMBRE_REG.ToCharArray, "J"c)
            Call AsignaEnTabla(("COSTO_BASE" & charSep).ToCharArray, COSTO_BASE.ToCharArray, "J"c)
            Call AsignaEnTabla(("COSTO_LLAN" & charSep).ToCharArray, COSTO_LLAN.ToCharArray, "J"c)
            Call AsignaEnTabla(("VIDA_UTIL" & charSep).ToCharArray, VIDA_UTIL.ToCharArray, "J"c)
            Call AsignaEnTabla(("HORAS_AN" & charSep).ToCharArray, HORAS_AN.ToCharArray, "J"c)
            Call AsignaEnTabla(("SEGURO" & charSep).ToCharArray, SEGURO.ToCharArray, "J"c)
            Call AsignaEnTabla(("TASA_INTER" & charSep).ToCharArray, TASA_INTER.ToCharArray, "J"c)
            Call AsignaEnTabla(("MANTENIMIE" & charSep).ToCharArray, MANTENIMIE.ToCharArray, "J"c)
            Call AsignaEnTabla(("RESCATE" & charSep).ToCharArray, RESCATE.ToCharArray, "J"c)
            Call AsignaEnTabla(("ALMACENAJE" & charSep).ToCharArray, ALMACENAJE.ToCharArray, "J"c)
            Call AsignaEnTabla(("OTROS" & charSep).ToCharArray, OTROS.ToCharArray, "J"c)
            Call AsignaEnTabla(("TOTAL" & charSep).ToCharArray, TOTAL.ToCharArray, "J"c)
            Call AsignaEnTabla(("RENTA_HORA" & charSep).ToCharArray, RENTA_HORA.ToCharArray, "J"c)
            Call AsignaEnTabla(("RMAX" & charSep).ToCharArray, RMAX.ToCharArray, "J"c)
            Call AsignaEnTabla(("RMIN" & charSep).ToCharArray, RMIN.ToCharArray, "J"c)
            Call AsignaEnTabla(("RINC" & charSep).ToCharArray, RINC.ToCharArray, "J"c)
            Call AsignaEnTabla(("HAMAX" & charSep).ToCharArray, HAMAX.ToCharArray, "J"c)
            Call AsignaEnTabla(("HAMIN" & charSep).ToCharArray, HAMIN.ToCharArray, "J"c)
            Call AsignaEnTabla(("HAINC" & charSep).ToCharArray, HAINC.ToCharArray, "J"c)
            Call AsignaEnTabla(("VMAX" & charSep).ToCharArray, VMAX.ToCharArray, "J"c)
            Call AsignaEnTabla(("VMIN" & charSep).ToCharArray, VMIN.ToCharArray, "J"c)
            Call AsignaEnTabla(("VINC" & charSep).ToCharArray, VINC.ToCharArray, "J"c)
            Call AsignaEnTabla(("IMAX" & charSep).ToCharArray, IMAX.ToCharArray, "J"c)
            Call AsignaEnTabla(("IMIN" & charSep).ToCharArray, IMIN.ToCharArray, "J"c)
            Call AsignaEnTabla(("IINC" & charSep).ToCharArray, IINC.ToCharArray, "J"c)
            Call AsignaEnTabla(("SMAX" & charSep).ToCharArray, SMAX.ToCharArray, "J"c)
            Call AsignaEnTabla(("SMIN" & charSep).ToCharArray, SMIN.ToCharArray, "J"c)
            Call AsignaEnTabla(("SINC" & charSep).ToCharArray, SINC.ToCharArray, "J"c)
            Call AsignaEnTabla(("QMAX" & charSep).ToCharArray, QMAX.ToCharArray, "J"c)
            Call AsignaEnTabla(("QMIN" & charSep).ToCharArray, QMIN.ToCharArray, "J"c)
            Call AsignaEnTabla(("QINC" & charSep).ToCharArray, QINC.ToCharArray, "J"c)
            Call AsignaEnTabla(("VALOR" & charSep).ToCharArray, VALOR.ToCharArray, "J"c)
            ' Each call pairs one literal field name with the local read from the column of that
            ' same name. Keep the pairs aligned when adding columns, since the compiler cannot
            ' catch a value written under the wrong field name.
            Call AsignaEnTabla(("INAC_TOTAL" & charSep).ToCharArray, INAC_TOTAL.ToCharArray, "J"c)
            Call AsignaEnTabla(("MOTOR" & charSep).ToCharArray, MOTOR.ToCharArray, "J"c)
            Call AsignaEnTabla(("OTRO" & charSep).ToCharArray, OTRO.ToCharArray, "J"c)
            Call AsignaEnTabla(("VE_LLANTAS" & charSep).ToCharArray, VE_LLANTAS.ToCharArray, "J"c)
            Call AsignaEnTabla(("POTENCIA" & charSep).ToCharArray, POTENCIA.ToCharArray, "J"c)
            Call AsignaEnTabla(("FAC_OPERA" & charSep).ToCharArray, FAC_OPERA.ToCharArray, "J"c)
            Call AsignaEnTabla(("POTENCIAL" & charSep).ToCharArray, POTENCIAL.ToCharArray, "J"c)
            Call AsignaEnTabla(("COEF_COMB" & charSep).ToCharArray, COEF_COMB.ToCharArray, "J"c)
            Call AsignaEnTabla(("CAP_CARTER" & charSep).ToCharArray, CAP_CARTER.ToCharArray, "J"c)
            Call AsignaEnTabla(("T_CAMBIO" & charSep).ToCharArray, T_CAMBIO.ToCharArray, "J"c)
            Call AsignaEnTabla(("COEF_ACEIT" & charSep).ToCharArray, COEF_ACEIT.ToCharArray, "J"c)
            Call AsignaEnTabla(("C_COMBUSTI" & charSep).ToCharArray, C_COMBUSTI.ToCharArray, "J"c)
            Call AsignaEnTabla(("C_LUBRICAN" & charSep).ToCharArray, C_LUBRICAN.ToCharArray, "J"c)
            Call AsignaEnTabla(("C_LLANTAS" & charSep).ToCharArray, C_LLANTAS.ToCharArray, "J"c)
            Call AsignaEnTabla(("COSTOTOTIN" & charSep).ToCharArray, COSTOTOTIN.ToCharArray, "J"c)
            Call AsignaEnTabla(("MONEDA" & charSep).ToCharArray, MONEDA.ToCharArray, "J"c)
            Call AsignaEnTabla(("VER96" & charSep).ToCharArray, VER96.ToCharArray, "J"c)
            Call AsignaEnTabla(("SAL_GRA" & charSep).ToCharArray, SAL_GRA.ToCharArray, "J"c)
            Call AsignaEnTabla(("ESPE_TOTAL" & charSep).ToCharArray, ESPE_TOTAL.ToCharArray, "J"c)
            Call AsignaEnTabla(("COSTOTOTES" & charSep).ToCharArray, COSTOTOTES.ToCharArray, "J"c)
            Call AsignaEnTabla(("NUM_LLANTA" & charSep).ToCharArray, NUM_LLANTA.ToCharArray, "J"c)
            Call AsignaEnTabla(("HORAS_JOR" & charSep).ToCharArray, HORAS_JOR.ToCharArray, "J"c)
            Call AsignaEnTabla(("P_LUB" & charSep).ToCharArray, P_LUB.ToCharArray, "J"c)
            Call AsignaEnTabla(("P_COMB" & charSep).ToCharArray, P_COMB.ToCharArray, "J"c)
            Call AsignaEnTabla(("P_LLAN" & charSep).ToCharArray, P_LLAN.ToCharArray, "J"c)
            Call AsignaEnTabla(("COSTO_BASO" & charSep).ToCharArray, COSTO_BASO.ToCharArray, "J"c)
            Call AsignaEnTabla(("COSTO_LLAO" & charSep).ToCharArray, COSTO_LLAO.ToCharArray, "J"c)
            Call AsignaEnTabla(("MESES_ANO" & charSep).ToCharArray, MESES_ANO.ToCharArray, "J"c)
            Call AsignaEnTabla(("CAPINS" & charSep).ToCharArray, CAPINS.ToCharArray, "J"c)
            Call AsignaEnTabla(("GRUPO" & charSep).ToCharArray, GRUPO.ToCharArray, "J"c)
            Call AsignaEnTabla(("COSTO_PIEZ" & charSep).ToCharArray, COSTO_PIEZ.ToCharArray, "J"c)
            Call AsignaEnTabla(("COSTO_PIEO" & charSep).ToCharArray, COSTO_PIEO.ToCharArray, "J"c)
            Call AsignaEnTabla(("VE_PIEZ" & charSep).ToCharArray, VE_PIEZ.ToCharArray, "J"c)
            Call AsignaEnTabla(("C_PIEZ" & charSep).ToCharArray, C_PIEZ.ToCharArray, "J"c)
            Call AsignaEnTabla(("P_PIEZ" & charSep).ToCharArray, P_PIEZ.ToCharArray, "J"c)
            Call AsignaEnTabla(("POTENCIAKW" & charSep).ToCharArray, POTENCIAKW.ToCharArray, "J"c)
            ' FACOPERAKW is the last field assigned. A new column needs its own read above and its
            ' own call here, before PostEnTabla.
            Call AsignaEnTabla(("FACOPERAKW" & charSep).ToCharArray, FACOPERAKW.ToCharArray, "J"c)

            ' PostEnTabla runs once, after every field has been assigned, with the same 'J' target
            ' used by InsertEnTabla. Moving it earlier would separate it from the later
            ' assignments in this fixed sequence.
            Call PostEnTabla("J"c)

        End If

    End Sub

End Class
