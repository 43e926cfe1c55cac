/*
 * Builds the geotechnical report tables for foundation checks and returns them one at a time as an
 * iterator of Table. A section runs only when its ReportTableEnum value is in tableselected and
 * the geotechnical model says matching results exist. Each section sizes the shared cells and
 * units buffers with InitArray, adds one header per column with AddMainColumn, then one AddColumn
 * per header with its dimension and unit set. It then writes rows value by value with SetRow in
 * header order, and finally sets a caption and legend lines. The sections run in a fixed order:
 * design actions, bearing capacity, its correction factors, sliding, coarse-grained settlements,
 * then three fine-grained settlement tables. Because the method uses yield return, nothing runs
 * until the caller enumerates it, and each table is built only when the enumeration reaches it.
 */
using _3DMCore;
using _3DMGeoCore;
using BaseLyr;
using lang3dm;
using ReportBase;
using System;
using System.Collections;
using System.Collections.Generic;
using System.Linq;
using System.Runtime.InteropServices;

namespace ReportLibrary
{
    partial class Report3DMacro : ReportBase.ReportBase
    {
        /// <summary>
        /// Esporta le tabelle di questo report.
        /// </summary>
        IEnumerable<Table> TablesOutputGeo()
        {
            //Definisco buffer di testo in cui scrivere, e riga corrente:
            int col = 0;
            // These buffers and the column cursor `col` are shared by every section. Each section
            // starts with InitArray, which receives `units` and `cells` by reference, before it
            // adds any column.
            string[] cells = null;
            string[] units = null;

            //** SOLLECITAZIONI DI CALCOLO 
            if (tableselected.Contains(ReportTableEnum.Sollecitazioni) && _ModelGeo.Sollecitazioni.Count > 0)
            {
                //Init iniziale di tabella
                Table Sollecitazioni;
                // Nine columns: Id, the combination label, N, the two shears, the two moments and
                // the two eccentricities. The number given to InitArray matches the AddMainColumn
                // count below, and each pass of the row loop writes exactly nine values. Adding a
                // column means changing all three places together.
                Sollecitazioni = InitArray(ref units, ref cells, 9);
                AddMainColumn(ref Sollecitazioni, ref cells, ref col, "Id");
                // This combination header is the only dictionary text among the headers of this
                // table; the others are built from literal symbols joined with Sub(...) results.
                AddMainColumn(ref Sollecitazioni, ref cells, ref col, Language.GetFromDictionary("ModelGeo", "ModelGeo_Msg287"));
                AddMainColumn(ref Sollecitazioni, ref cells, ref col, "N");
                AddMainColumn(ref Sollecitazioni, ref cells, ref col, "V" + Sub("B"));
                AddMainColumn(ref Sollecitazioni, ref cells, ref col, "V" + Sub("L"));
                AddMainColumn(ref Sollecitazioni, ref cells, ref col, "M" + Sub("B"));
                AddMainColumn(ref Sollecitazioni, ref cells, ref col, "M" + Sub("L"));
                // Each eccentricity header pairs one direction with the moment of the other: e_B
                // uses M_L and e_L uses M_B, as the values computed at the end of the row loop do.
                AddMainColumn(ref Sollecitazioni, ref cells, ref col, "e" + Sub("B") + " = M" + Sub("L") + "/N");
                AddMainColumn(ref Sollecitazioni, ref cells, ref col, "e" + Sub("L") + " = M" + Sub("B") + "/N");
                // The AddColumn calls follow the headers one for one and in the same order. The
                // two text columns get no dimension, then three force, two moment and two length
                // columns line up with N, V_B, V_L, M_B, M_L, e_B and e_L.
                AddColumn(ref Sollecitazioni, ref cells, ref col, "", ref units);
                AddColumn(ref Sollecitazioni, ref cells, ref col, "", ref units);
                AddColumn(ref Sollecitazioni, ref cells, ref col, "", ref units, DimensionalFiguresLibrary.dfForce, UnitsKNm);
                AddColumn(ref Sollecitazioni, ref cells, ref col, "", ref units, DimensionalFiguresLibrary.dfForce, UnitsKNm);
                AddColumn(ref Sollecitazioni, ref cells, ref col, "", ref units, DimensionalFiguresLibrary.dfForce, UnitsKNm);
                AddColumn(ref Sollecitazioni, ref cells, ref col, "", ref units, DimensionalFiguresLibrary.dfMoment, UnitsKNm);
                AddColumn(ref Sollecitazioni, ref cells, ref col, "", ref units, DimensionalFiguresLibrary.dfMoment, UnitsKNm);
                AddColumn(ref Sollecitazioni, ref cells, ref col, "", ref units, DimensionalFiguresLibrary.dfLen, UnitsKNm);
                AddColumn(ref Sollecitazioni, ref cells, ref col, "", ref units, DimensionalFiguresLibrary.dfLen, UnitsKNm);

                // One row per combination in _ModelGeo.Sollecitazioni. The guard on this section
                // requires Count > 0, so the loop always has at least one combination to write.
                foreach (Combinazione comb in _ModelGeo.Sollecitazioni)
                {
                    // The Id column shows a foundation name, not the combination id. comb.Id is
                    // used as the key to look up the line foundation through the model finder, and
                    // the GetNameFoundation result of that foundation is what gets written.
                    LineFoundation fond = _model.Finder.FindLineFoundation(comb.Id);
                    SetRow(ref Sollecitazioni, ref cells, ref col, fond.GetNameFoundation());
                    SetRow(ref Sollecitazioni, ref cells, ref col, comb.Name);
                    SetRow(ref Sollecitazioni, ref cells, ref col, comb.N);
                    SetRow(ref Sollecitazioni, ref cells, ref col, comb.Vb);
                    SetRow(ref Sollecitazioni, ref cells, ref col, comb.Vl);
                    SetRow(ref Sollecitazioni, ref cells, ref col, comb.Mb);
                    SetRow(ref Sollecitazioni, ref cells, ref col, comb.Ml);
                    // The eccentricities are derived here rather than read from the combination.
                    // For example N = 500 and M_L = 100 give e_B = 100 / 500 = 0.2, and M_B = 50
                    // gives e_L = 50 / 500 = 0.1.
                    SetRow(ref Sollecitazioni, ref cells, ref col, comb.Ml / comb.N);
                    SetRow(ref Sollecitazioni, ref cells, ref col, comb.Mb / comb.N);
                }
                // The caption and legend are set only when the table is not null, but the yield
                // after this block runs either way.
                if (Sollecitazioni != null)
                {
                    //** AGGIUNGO LEGENDA
                    Sollecitazioni.text = Language.GetFromDictionary("ModelGeo", "ModelGeo_Msg263");
                    // Each legend line is an rient(2) prefix plus dictionary text. For the symbol
                    // columns further down, the symbol is rebuilt here with Sub and put in front
                    // of the translated text, so the legend symbols match the header strings.
                    SetLegend(ref Sollecitazioni, rient(2) + Language.GetFromDictionary("ModelGeo", "ModelGeo_Msg265"));
                    SetLegend(ref Sollecitazioni, rient(2) + Language.GetFromDictionary("ModelGeo", "ModelGeo_Msg266"));
                    SetLegend(ref Sollecitazioni, rient(2) + Language.GetFromDictionary("ModelGeo", "ModelGeo_Msg267"));
                    SetLegend(ref Sollecitazioni, rient(2) + "V" + Sub("B") + Language.GetFromDictionary("ModelGeo", "ModelGeo_Msg268"));
                    SetLegend(ref Sollecitazioni, rient(2) + "V" + Sub("L") + Language.GetFromDictionary("ModelGeo", "ModelGeo_Msg269"));
                    SetLegend(ref Sollecitazioni, rient(2) + "M" + Sub("B") + Language.GetFromDictionary("ModelGeo", "ModelGeo_Msg270"));
                    SetLegend(ref Sollecitazioni, rient(2) + "M" + Sub("L") + Language.GetFromDictionary("ModelGeo", "ModelGeo_Msg271"));
                    // The eccentricity lines repeat the exact header formula strings and then
                    // append two dictionary texts each.
                    SetLegend(ref Sollecitazioni, rient(2) + "e" + Sub("B") + " = M" + Sub("L") + "/N" + Language.GetFromDictionary("ModelGeo", "ModelGeo_Msg272") + Language.GetFromDictionary("ModelGeo", "ModelGeo_Msg273"));
                    SetLegend(ref Sollecitazioni, rient(2) + "e" + Sub("L") + " = M" + Sub("B") + "/N" + Language.GetFromDictionary("ModelGeo", "ModelGeo_Msg274") + Language.GetFromDictionary("ModelGeo", "ModelGeo_Msg275"));
                }
                // Yielded whether or not the table is null. The caller gets this table as soon as
                // the section finishes, before any later section has run.
                yield return Sollecitazioni;
            }


            //** LIMITE SLU DI TIPO GEO A1-M1-R1 E GEO A2-M1-R2
            if (tableselected.Contains(ReportTableEnum.LimitSLUA) && ((_ModelGeo.HasReportCD_SLUgeoA) | (_ModelGeo.HasReportCND_SLUgeoA)))
            {
                // Entered when LimitSLUA is selected and either the CD or the CND bearing-capacity
                // flag is set. The single | evaluates both flags and gives the same result as ||
                // for two booleans. Rows come from every item in ReportsSLUgeoA whichever flag was
                // set, and the CD/CND column tells them apart.
                Table SLUgeoA;
                // 21 columns. The header list, the 21 AddColumn calls and the 21 values written
                // per report must stay in step, and the fourth value is a single CD or CND string
                // chosen for each row.
                SLUgeoA = InitArray(ref units, ref cells, 21);
                // FIRST COLUMN
                AddMainColumn(ref SLUgeoA, ref cells, ref col, "Id");
                AddMainColumn(ref SLUgeoA, ref cells, ref col, Language.GetFromDictionary("ModelGeo", "ModelGeo_Msg371"));
                // "Coeff.Sic." is a literal string rather than a dictionary text, here and in the
                // correction and sliding tables.
                AddMainColumn(ref SLUgeoA, ref cells, ref col, "Coeff.Sic.");
                AddMainColumn(ref SLUgeoA, ref cells, ref col, Language.GetFromDictionary("ModelGeo", "ModelGeo_Msg372"));
                // The B and L headers are filled from B1 and L1 in the rows, while the σ column
                // further on is computed from B and L.
                AddMainColumn(ref SLUgeoA, ref cells, ref col, "B");
                AddMainColumn(ref SLUgeoA, ref cells, ref col, "L");
                AddMainColumn(ref SLUgeoA, ref cells, ref col, "c'" + Sub("d"));
                AddMainColumn(ref SLUgeoA, ref cells, ref col, "φ'" + Sub("d"));
                AddMainColumn(ref SLUgeoA, ref cells, ref col, "γ'" + Sub("d"));
                AddMainColumn(ref SLUgeoA, ref cells, ref col, "q");
                AddMainColumn(ref SLUgeoA, ref cells, ref col, "N" + Sub("γ"));
                AddMainColumn(ref SLUgeoA, ref cells, ref col, "N" + Sub("q"));
                AddMainColumn(ref SLUgeoA, ref cells, ref col, "N" + Sub("c"));
                AddMainColumn(ref SLUgeoA, ref cells, ref col, "α" + Sub("γ"));
                AddMainColumn(ref SLUgeoA, ref cells, ref col, "α" + Sub("q"));
                AddMainColumn(ref SLUgeoA, ref cells, ref col, "α" + Sub("c"));
                // F receives the report's formula value, written with trailing integer arguments
                // that no other cell of this table uses.
                AddMainColumn(ref SLUgeoA, ref cells, ref col, "F");
                AddMainColumn(ref SLUgeoA, ref cells, ref col, "σ");
                AddMainColumn(ref SLUgeoA, ref cells, ref col, "q" + Sub("lim"));
                AddMainColumn(ref SLUgeoA, ref cells, ref col, "q" + Sub("Rd"));
                AddMainColumn(ref SLUgeoA, ref cells, ref col, "N" + Sub("Rd"));
                // Unit columns in header order: four text columns, B and L as lengths, c'_d as
                // force per surface, φ'_d with the literal unit "deg" and no dimension, γ'_d as
                // force per volume, q as force per surface, then seven columns without dimension
                // for the three N factors, the three α values and F.
                AddColumn(ref SLUgeoA, ref cells, ref col, "", ref units);
                AddColumn(ref SLUgeoA, ref cells, ref col, "", ref units);
                AddColumn(ref SLUgeoA, ref cells, ref col, "", ref units);
                AddColumn(ref SLUgeoA, ref cells, ref col, "", ref units);
                AddColumn(ref SLUgeoA, ref cells, ref col, "", ref units, DimensionalFiguresLibrary.dfLen, UnitsKNm);
                AddColumn(ref SLUgeoA, ref cells, ref col, "", ref units, DimensionalFiguresLibrary.dfLen, UnitsKNm);
                AddColumn(ref SLUgeoA, ref cells, ref col, "", ref units, DimensionalFiguresLibrary.dfForcePerSurface, UnitsKgcm);
                AddColumn(ref SLUgeoA, ref cells, ref col, "", ref units, null, null, "deg");
                AddColumn(ref SLUgeoA, ref cells, ref col, "", ref units, DimensionalFiguresLibrary.dfForcePerVolume, UnitsKNm);
                AddColumn(ref SLUgeoA, ref cells, ref col, "", ref units, DimensionalFiguresLibrary.dfForcePerSurface, UnitsKgcm);
                AddColumn(ref SLUgeoA, ref cells, ref col, "", ref units);
                AddColumn(ref SLUgeoA, ref cells, ref col, "", ref units);
                AddColumn(ref SLUgeoA, ref cells, ref col, "", ref units);
                AddColumn(ref SLUgeoA, ref cells, ref col, "", ref units);
                AddColumn(ref SLUgeoA, ref cells, ref col, "", ref units);
                AddColumn(ref SLUgeoA, ref cells, ref col, "", ref units);
                AddColumn(ref SLUgeoA, ref cells, ref col, "", ref units);
                // The last four unit columns match σ, q_lim and q_Rd as force per surface and N_Rd
                // as force. N_Rd uses UnitsKNcm, while the force columns of the first table use
                // UnitsKNm.
                AddColumn(ref SLUgeoA, ref cells, ref col, "", ref units, DimensionalFiguresLibrary.dfForcePerSurface, UnitsKgcm);
                AddColumn(ref SLUgeoA, ref cells, ref col, "", ref units, DimensionalFiguresLibrary.dfForcePerSurface, UnitsKgcm);
                AddColumn(ref SLUgeoA, ref cells, ref col, "", ref units, DimensionalFiguresLibrary.dfForcePerSurface, UnitsKgcm);
                AddColumn(ref SLUgeoA, ref cells, ref col, "", ref units, DimensionalFiguresLibrary.dfForce, UnitsKNcm);

                // One row per ReportSLUgeoA. Nothing filters the list here, so reports with any
                // formula value appear, unlike the correction table that follows.
                foreach (ReportSLUgeoA i in _ModelGeo.ReportsSLUgeoA)
                {
                    SetRow(ref SLUgeoA, ref cells, ref col, i.NomeFondazione);
                    SetRow(ref SLUgeoA, ref cells, ref col, i.IdCombinazione);
                    SetRow(ref SLUgeoA, ref cells, ref col, i.CoeffSic);
                    // The fourth column is a literal label chosen from the CD flag rather than a
                    // dictionary text: true writes "CD" and false writes "CND".
                    if (i.CD)
                    {
                        SetRow(ref SLUgeoA, ref cells, ref col, "CD");
                    }
                    else
                    {
                        SetRow(ref SLUgeoA, ref cells, ref col, "CND");
                    }
                    SetRow(ref SLUgeoA, ref cells, ref col, i.B1);
                    SetRow(ref SLUgeoA, ref cells, ref col, i.L1);
                    SetRow(ref SLUgeoA, ref cells, ref col, i.c);
                    SetRow(ref SLUgeoA, ref cells, ref col, i.phi);
                    SetRow(ref SLUgeoA, ref cells, ref col, i.gamma);
                    SetRow(ref SLUgeoA, ref cells, ref col, i.q);
                    SetRow(ref SLUgeoA, ref cells, ref col, i.Ng);
                    SetRow(ref SLUgeoA, ref cells, ref col, i.Nq);
                    SetRow(ref SLUgeoA, ref cells, ref col, i.Nc);
                    // The α values come from the report's Ag, Aq and Ac methods, called at write
                    // time. The correction table calls the same three methods again for its last
                    // columns.
                    SetRow(ref SLUgeoA, ref cells, ref col, i.Ag());
                    SetRow(ref SLUgeoA, ref cells, ref col, i.Aq());
                    SetRow(ref SLUgeoA, ref cells, ref col, i.Ac());
                    // formula is cast to float before it is written, and the arguments 1, 1, 0 are
                    // passed to SetRow only for this cell.
                    SetRow(ref SLUgeoA, ref cells, ref col, (float)(i.formula), 1, 1, 0);
                    // σ is derived as Nsd divided by B and then by L. For example Nsd = 600 with B
                    // = 2 and L = 3 gives 600 / 2 / 3 = 100, shown in the force-per-surface unit
                    // of its column.
                    SetRow(ref SLUgeoA, ref cells, ref col, i.Nsd / i.B / i.L);
                    SetRow(ref SLUgeoA, ref cells, ref col, i.qlim);
                    // The q_Rd column is filled from NrdTensione and the N_Rd column from Nrd. The
                    // legend below describes them as q_lim / γ_R and q_Rd * B * L.
                    SetRow(ref SLUgeoA, ref cells, ref col, i.NrdTensione);
                    SetRow(ref SLUgeoA, ref cells, ref col, i.Nrd);
                }
                if (SLUgeoA != null)
                {
                    // The caption is set first, then the legend lines follow in the same order as
                    // the columns they describe. Some lines use an rient(4) prefix instead of
                    // rient(2).
                    SLUgeoA.text = Language.GetFromDictionary("ModelGeo", "ModelGeo_Msg297");

                    //** AGGIUNGO LEGENDA
                    SetLegend(ref SLUgeoA, rient(2) + Language.GetFromDictionary("ModelGeo", "ModelGeo_Msg299"));
                    SetLegend(ref SLUgeoA, rient(2) + Language.GetFromDictionary("ModelGeo", "ModelGeo_Msg300"));
                    SetLegend(ref SLUgeoA, rient(2) + Language.GetFromDictionary("ModelGeo", "ModelGeo_Msg301"));
                    SetLegend(ref SLUgeoA, rient(2) + Language.GetFromDictionary("ModelGeo", "ModelGeo_Msg302"));
                    // Two dictionary texts are joined into one legend line here and on the next
                    // line.
                    SetLegend(ref SLUgeoA, rient(4) + Language.GetFromDictionary("ModelGeo", "ModelGeo_Msg303") + Language.GetFromDictionary("ModelGeo", "ModelGeo_Msg304"));
                    SetLegend(ref SLUgeoA, rient(4) + Language.GetFromDictionary("ModelGeo", "ModelGeo_Msg305") + Language.GetFromDictionary("ModelGeo", "ModelGeo_Msg306"));
                    SetLegend(ref SLUgeoA, rient(2) + Language.GetFromDictionary("ModelGeo", "ModelGeo_Msg336"));
                    // The strength lines put the literal "<br/>" between two dictionary texts, so
                    // each of these legend entries carries two translated parts.
                    SetLegend(ref SLUgeoA, rient(2) + "c'" + Sub("d") + Language.GetFromDictionary("ModelGeo", "ModelGeo_Msg307") + "<br/>" + Language.GetFromDictionary("ModelGeo", "ModelGeo_Msg308"));
                    SetLegend(ref SLUgeoA, rient(2) + "φ'" + Sub("d") + Language.GetFromDictionary("ModelGeo", "ModelGeo_Msg309") + "<br/>" + Language.GetFromDictionary("ModelGeo", "ModelGeo_Msg311"));
                    SetLegend(ref SLUgeoA, rient(2) + "γ'" + Sub("d") + Language.GetFromDictionary("ModelGeo", "ModelGeo_Msg3121"));
                    SetLegend(ref SLUgeoA, rient(2) + Language.GetFromDictionary("ModelGeo", "ModelGeo_Msg313"));
                    SetLegend(ref SLUgeoA, rient(2) + "N" + Sub("γ") + ", N" + Sub("q") + ", N" + Sub("c") + Language.GetFromDictionary("ModelGeo", "ModelGeo_Msg316"));
                    SetLegend(ref SLUgeoA, rient(2) + "α" + Sub("γ") + ", α" + Sub("q") + ", α" + Sub("c") + Language.GetFromDictionary("ModelGeo", "ModelGeo_Msg321"));
                    SetLegend(ref SLUgeoA, rient(2) + Language.GetFromDictionary("ModelGeo", "ModelGeo_Msg322"));
                    SetLegend(ref SLUgeoA, rient(4) + Language.GetFromDictionary("ModelGeo", "ModelGeo_Msg323"));
                    SetLegend(ref SLUgeoA, rient(4) + Language.GetFromDictionary("ModelGeo", "ModelGeo_Msg324"));
                    SetLegend(ref SLUgeoA, rient(4) + Language.GetFromDictionary("ModelGeo", "ModelGeo_Msg325"));
                    SetLegend(ref SLUgeoA, rient(4) + Language.GetFromDictionary("ModelGeo", "ModelGeo_Msg326"));
                    SetLegend(ref SLUgeoA, rient(4) + Language.GetFromDictionary("ModelGeo", "ModelGeo_Msg327"));
                    SetLegend(ref SLUgeoA, rient(4) + Language.GetFromDictionary("ModelGeo", "ModelGeo_Msg328"));
                    SetLegend(ref SLUgeoA, rient(4) + Language.GetFromDictionary("ModelGeo", "ModelGeo_Msg329"));
                    SetLegend(ref SLUgeoA, rient(4) + Language.GetFromDictionary("ModelGeo", "ModelGeo_Msg330"));
                    // This line uses the key GeoReportTab01, which does not follow the numbered
                    // ModelGeo_Msg pattern of the keys around it.
                    SetLegend(ref SLUgeoA, rient(4) + Language.GetFromDictionary("ModelGeo", "GeoReportTab01"));
                    SetLegend(ref SLUgeoA, rient(2) + "σ" + Language.GetFromDictionary("ModelGeo", "ModelGeo_Msg331"));
                    SetLegend(ref SLUgeoA, rient(2) + "q" + Sub("lim") + Language.GetFromDictionary("ModelGeo", "ModelGeo_Msg332"));
                    // The q_Rd and N_Rd lines add their formula text in code after the dictionary
                    // text. Renaming these symbols means editing these strings as well as the
                    // headers.
                    SetLegend(ref SLUgeoA, rient(2) + "q" + Sub("Rd") + Language.GetFromDictionary("ModelGeo", "ModelGeo_Msg333") + "q" + Sub("lim") + "/γ" + Sub("R") + ";");
                    SetLegend(ref SLUgeoA, rient(2) + "N" + Sub("Rd") + Language.GetFromDictionary("ModelGeo", "ModelGeo_Msg335") + "q" + Sub("Rd") + " * B * L.");
                }
                // Yielded whether or not the table is null, like every table in this method.
                yield return SLUgeoA;
            }


            //** CORRETTIVI SLU DI TIPO GEO A1-M1-R1 E GEO A2-M1-R2
            if (tableselected.Contains(ReportTableEnum.CorrectSLUA) && ((_ModelGeo.HasReportCD_SLUgeoA) | (_ModelGeo.HasReportCND_SLUgeoA)))
            {
                Table SLUgeoACorr;
                // 28 columns: four identifying columns followed by eight triples for the γ, q and
                // c terms, namely s, d, i, g, b, p, z and α, so 4 + 8 × 3 = 28.
                SLUgeoACorr = InitArray(ref units, ref cells, 28);
                // FIRST COLUMN
                AddMainColumn(ref SLUgeoACorr, ref cells, ref col, "Id");
                AddMainColumn(ref SLUgeoACorr, ref cells, ref col, Language.GetFromDictionary("ModelGeo", "ModelGeo_Msg437"));
                AddMainColumn(ref SLUgeoACorr, ref cells, ref col, "Coeff.Sic.");
                AddMainColumn(ref SLUgeoACorr, ref cells, ref col, Language.GetFromDictionary("ModelGeo", "ModelGeo_Msg438"));
                AddMainColumn(ref SLUgeoACorr, ref cells, ref col, "s" + Sub("γ"));
                AddMainColumn(ref SLUgeoACorr, ref cells, ref col, "s" + Sub("q"));
                AddMainColumn(ref SLUgeoACorr, ref cells, ref col, "s" + Sub("c"));
                AddMainColumn(ref SLUgeoACorr, ref cells, ref col, "d" + Sub("γ"));
                AddMainColumn(ref SLUgeoACorr, ref cells, ref col, "d" + Sub("q"));
                AddMainColumn(ref SLUgeoACorr, ref cells, ref col, "d" + Sub("c"));
                AddMainColumn(ref SLUgeoACorr, ref cells, ref col, "i" + Sub("γ"));
                AddMainColumn(ref SLUgeoACorr, ref cells, ref col, "i" + Sub("q"));
                AddMainColumn(ref SLUgeoACorr, ref cells, ref col, "i" + Sub("c"));
                AddMainColumn(ref SLUgeoACorr, ref cells, ref col, "g" + Sub("γ"));
                AddMainColumn(ref SLUgeoACorr, ref cells, ref col, "g" + Sub("q"));
                AddMainColumn(ref SLUgeoACorr, ref cells, ref col, "g" + Sub("c"));
                AddMainColumn(ref SLUgeoACorr, ref cells, ref col, "b" + Sub("γ"));
                AddMainColumn(ref SLUgeoACorr, ref cells, ref col, "b" + Sub("q"));
                AddMainColumn(ref SLUgeoACorr, ref cells, ref col, "b" + Sub("c"));
                AddMainColumn(ref SLUgeoACorr, ref cells, ref col, "p" + Sub("γ"));
                AddMainColumn(ref SLUgeoACorr, ref cells, ref col, "p" + Sub("q"));
                AddMainColumn(ref SLUgeoACorr, ref cells, ref col, "p" + Sub("c"));
                AddMainColumn(ref SLUgeoACorr, ref cells, ref col, "z" + Sub("γ"));
                AddMainColumn(ref SLUgeoACorr, ref cells, ref col, "z" + Sub("q"));
                AddMainColumn(ref SLUgeoACorr, ref cells, ref col, "z" + Sub("c"));
                AddMainColumn(ref SLUgeoACorr, ref cells, ref col, "α" + Sub("γ"));
                AddMainColumn(ref SLUgeoACorr, ref cells, ref col, "α" + Sub("q"));
                AddMainColumn(ref SLUgeoACorr, ref cells, ref col, "α" + Sub("c"));
                // All 28 unit columns are added with no dimension or unit set, so every correction
                // factor column lacks the conversions used in the other tables.
                AddColumn(ref SLUgeoACorr, ref cells, ref col, "", ref units);
                AddColumn(ref SLUgeoACorr, ref cells, ref col, "", ref units);
                AddColumn(ref SLUgeoACorr, ref cells, ref col, "", ref units);
                AddColumn(ref SLUgeoACorr, ref cells, ref col, "", ref units);
                AddColumn(ref SLUgeoACorr, ref cells, ref col, "", ref units);
                AddColumn(ref SLUgeoACorr, ref cells, ref col, "", ref units);
                AddColumn(ref SLUgeoACorr, ref cells, ref col, "", ref units);
                AddColumn(ref SLUgeoACorr, ref cells, ref col, "", ref units);
                AddColumn(ref SLUgeoACorr, ref cells, ref col, "", ref units);
                AddColumn(ref SLUgeoACorr, ref cells, ref col, "", ref units);
                AddColumn(ref SLUgeoACorr, ref cells, ref col, "", ref units);
                AddColumn(ref SLUgeoACorr, ref cells, ref col, "", ref units);
                AddColumn(ref SLUgeoACorr, ref cells, ref col, "", ref units);
                AddColumn(ref SLUgeoACorr, ref cells, ref col, "", ref units);
                AddColumn(ref SLUgeoACorr, ref cells, ref col, "", ref units);
                AddColumn(ref SLUgeoACorr, ref cells, ref col, "", ref units);
                AddColumn(ref SLUgeoACorr, ref cells, ref col, "", ref units);
                AddColumn(ref SLUgeoACorr, ref cells, ref col, "", ref units);
                AddColumn(ref SLUgeoACorr, ref cells, ref col, "", ref units);
                AddColumn(ref SLUgeoACorr, ref cells, ref col, "", ref units);
                AddColumn(ref SLUgeoACorr, ref cells, ref col, "", ref units);
                AddColumn(ref SLUgeoACorr, ref cells, ref col, "", ref units);
                AddColumn(ref SLUgeoACorr, ref cells, ref col, "", ref units);
                AddColumn(ref SLUgeoACorr, ref cells, ref col, "", ref units);
                AddColumn(ref SLUgeoACorr, ref cells, ref col, "", ref units);
                AddColumn(ref SLUgeoACorr, ref cells, ref col, "", ref units);
                AddColumn(ref SLUgeoACorr, ref cells, ref col, "", ref units);
                AddColumn(ref SLUgeoACorr, ref cells, ref col, "", ref units);

                // Iterates the same ReportsSLUgeoA list as the bearing-capacity table.
                foreach (ReportSLUgeoA i in _ModelGeo.ReportsSLUgeoA)
                {
                    // Reports whose formula value equals 9 are left out of this table only. They
                    // still have a row in the bearing-capacity table, where the same value is
                    // printed in the F column. Each kept report writes 28 values.
                    if (i.formula != 9)
                    {
                        SetRow(ref SLUgeoACorr, ref cells, ref col, i.NomeFondazione);
                        SetRow(ref SLUgeoACorr, ref cells, ref col, i.IdCombinazione);
                        SetRow(ref SLUgeoACorr, ref cells, ref col, i.CoeffSic);
                        // Here the fourth column comes from the report's Condizione value, not
                        // from the CD/CND literal used in the bearing-capacity table.
                        SetRow(ref SLUgeoACorr, ref cells, ref col, i.Condizione);
                        SetRow(ref SLUgeoACorr, ref cells, ref col, i.Sg);
                        SetRow(ref SLUgeoACorr, ref cells, ref col, i.Sq);
                        SetRow(ref SLUgeoACorr, ref cells, ref col, i.Sc);
                        SetRow(ref SLUgeoACorr, ref cells, ref col, i.Dg);
                        SetRow(ref SLUgeoACorr, ref cells, ref col, i.Dq);
                        SetRow(ref SLUgeoACorr, ref cells, ref col, i.Dc);
                        SetRow(ref SLUgeoACorr, ref cells, ref col, i.Ig);
                        SetRow(ref SLUgeoACorr, ref cells, ref col, i.Iq);
                        SetRow(ref SLUgeoACorr, ref cells, ref col, i.Ic);
                        SetRow(ref SLUgeoACorr, ref cells, ref col, i.Gg);
                        SetRow(ref SLUgeoACorr, ref cells, ref col, i.Gq);
                        SetRow(ref SLUgeoACorr, ref cells, ref col, i.Gc);
                        SetRow(ref SLUgeoACorr, ref cells, ref col, i.Bg);
                        SetRow(ref SLUgeoACorr, ref cells, ref col, i.Bq);
                        SetRow(ref SLUgeoACorr, ref cells, ref col, i.Bc);
                        SetRow(ref SLUgeoACorr, ref cells, ref col, i.Pg);
                        SetRow(ref SLUgeoACorr, ref cells, ref col, i.Pq);
                        SetRow(ref SLUgeoACorr, ref cells, ref col, i.Pc);
                        SetRow(ref SLUgeoACorr, ref cells, ref col, i.Zg);
                        SetRow(ref SLUgeoACorr, ref cells, ref col, i.Zq);
                        SetRow(ref SLUgeoACorr, ref cells, ref col, i.Zc);
                        // The α triple repeats the Ag, Aq and Ac values already printed at the end
                        // of the bearing-capacity rows.
                        SetRow(ref SLUgeoACorr, ref cells, ref col, i.Ag());
                        SetRow(ref SLUgeoACorr, ref cells, ref col, i.Aq());
                        SetRow(ref SLUgeoACorr, ref cells, ref col, i.Ac());
                    }
                }
                if (SLUgeoACorr != null)
                {
                    // The caption comes first, then one legend line for each triple of correction
                    // symbols, in column order.
                    SLUgeoACorr.text = Language.GetFromDictionary("ModelGeo", "ModelGeo_Msg395");

                    //** AGGIUNGO LEGENDA
                    SetLegend(ref SLUgeoACorr, rient(2) + Language.GetFromDictionary("ModelGeo", "ModelGeo_Msg398"));
                    SetLegend(ref SLUgeoACorr, rient(2) + Language.GetFromDictionary("ModelGeo", "ModelGeo_Msg399"));
                    SetLegend(ref SLUgeoACorr, rient(2) + Language.GetFromDictionary("ModelGeo", "ModelGeo_Msg400"));
                    SetLegend(ref SLUgeoACorr, rient(2) + Language.GetFromDictionary("ModelGeo", "ModelGeo_Msg401") + Language.GetFromDictionary("ModelGeo", "ModelGeo_Msg402"));
                    SetLegend(ref SLUgeoACorr, rient(2) + "s" + Sub("γ") + ", s" + Sub("q") + ", s" + Sub("c") + Language.GetFromDictionary("ModelGeo", "ModelGeo_Msg404"));
                    SetLegend(ref SLUgeoACorr, rient(2) + "d" + Sub("γ") + ", d" + Sub("q") + ", d" + Sub("c") + Language.GetFromDictionary("ModelGeo", "ModelGeo_Msg406"));
                    SetLegend(ref SLUgeoACorr, rient(2) + "i" + Sub("γ") + ", i" + Sub("q") + ", i" + Sub("c") + Language.GetFromDictionary("ModelGeo", "ModelGeo_Msg408"));
                    SetLegend(ref SLUgeoACorr, rient(2) + "g" + Sub("γ") + ", g" + Sub("q") + ", g" + Sub("c") + Language.GetFromDictionary("ModelGeo", "ModelGeo_Msg411"));
                    SetLegend(ref SLUgeoACorr, rient(2) + "b" + Sub("γ") + ", b" + Sub("q") + ", b" + Sub("c") + Language.GetFromDictionary("ModelGeo", "ModelGeo_Msg414"));
                    SetLegend(ref SLUgeoACorr, rient(2) + "p" + Sub("γ") + ", p" + Sub("q") + ", p" + Sub("c") + Language.GetFromDictionary("ModelGeo", "ModelGeo_Msg417"));
                    SetLegend(ref SLUgeoACorr, rient(2) + "z" + Sub("γ") + ", z" + Sub("q") + ", z" + Sub("c") + Language.GetFromDictionary("ModelGeo", "ModelGeo_Msg419"));
                    // The α line reuses the ModelGeo_Msg321 text already used in the
                    // bearing-capacity legend.
                    SetLegend(ref SLUgeoACorr, rient(2) + "α" + Sub("γ") + ", α" + Sub("q") + ", α" + Sub("c") + Language.GetFromDictionary("ModelGeo", "ModelGeo_Msg321"));
                }
                yield return SLUgeoACorr;
            }

            //** VERIFICHE A SCORRIMENTO
            if (tableselected.Contains(ReportTableEnum.Scorrimento) && ((_ModelGeo.HasReportCD_SLUgeoB) | (_ModelGeo.HasReportCND_SLUgeoB)))
            {
                // Entered when Scorrimento is selected and either the CD or the CND flag for
                // ReportsSLUgeoB is set. As with the tables above, the rows are not filtered by
                // that flag.
                Table SLUgeoScor;
                // Eight columns: Id, combination, "Coeff.Sic.", condition, c'_d, φ'_d, A_eff and
                // V_Rd. Each report writes exactly eight values.
                SLUgeoScor = InitArray(ref units, ref cells, 8);
                // FIRST COLUMN
                AddMainColumn(ref SLUgeoScor, ref cells, ref col, "Id");
                AddMainColumn(ref SLUgeoScor, ref cells, ref col, Language.GetFromDictionary("ModelGeo", "ModelGeo_Msg509"));
                AddMainColumn(ref SLUgeoScor, ref cells, ref col, "Coeff.Sic.");
                AddMainColumn(ref SLUgeoScor, ref cells, ref col, Language.GetFromDictionary("ModelGeo", "ModelGeo_Msg510"));
                AddMainColumn(ref SLUgeoScor, ref cells, ref col, "c'" + Sub("d"));
                AddMainColumn(ref SLUgeoScor, ref cells, ref col, "φ'" + Sub("d"));
                AddMainColumn(ref SLUgeoScor, ref cells, ref col, "A" + Sub("eff"));
                AddMainColumn(ref SLUgeoScor, ref cells, ref col, "V" + Sub("Rd"));
                AddColumn(ref SLUgeoScor, ref cells, ref col, "", ref units);
                AddColumn(ref SLUgeoScor, ref cells, ref col, "", ref units);
                AddColumn(ref SLUgeoScor, ref cells, ref col, "", ref units);
                AddColumn(ref SLUgeoScor, ref cells, ref col, "", ref units);
                // The units follow the headers: c'_d as force per surface, φ'_d with the literal
                // "deg", A_eff as area and V_Rd as force.
                AddColumn(ref SLUgeoScor, ref cells, ref col, "", ref units, DimensionalFiguresLibrary.dfForcePerSurface, UnitsKgcm);
                AddColumn(ref SLUgeoScor, ref cells, ref col, "", ref units, null, null, "deg");
                AddColumn(ref SLUgeoScor, ref cells, ref col, "", ref units, DimensionalFiguresLibrary.dfArea, UnitsKNm);
                AddColumn(ref SLUgeoScor, ref cells, ref col, "", ref units, DimensionalFiguresLibrary.dfForce, UnitsKNm);

                foreach (ReportSLUgeoB i in _ModelGeo.ReportsSLUgeoB)
                {
                    SetRow(ref SLUgeoScor, ref cells, ref col, i.NomeFondazione);
                    SetRow(ref SLUgeoScor, ref cells, ref col, i.IdCombinazione);
                    SetRow(ref SLUgeoScor, ref cells, ref col, i.CoeffSic);
                    SetRow(ref SLUgeoScor, ref cells, ref col, i.Condizione);
                    SetRow(ref SLUgeoScor, ref cells, ref col, i.c);
                    SetRow(ref SLUgeoScor, ref cells, ref col, i.phi);
                    // A_eff is derived as B × L. For example B = 2 and L = 3 give 6 in the area
                    // unit of the column.
                    SetRow(ref SLUgeoScor, ref cells, ref col, i.B * i.L);
                    SetRow(ref SLUgeoScor, ref cells, ref col, i.Vrd);
                }
                // The caption and the eight legend lines are set only when the table is not null,
                // and the legend order follows the column order.
                if (SLUgeoScor != null)
                {
                    //** AGGIUNGO LEGENDA
                    SLUgeoScor.text = Language.GetFromDictionary("ModelGeo", "ModelGeo_Msg484");
                    SetLegend(ref SLUgeoScor, rient(2) + Language.GetFromDictionary("ModelGeo", "ModelGeo_Msg486"));
                    SetLegend(ref SLUgeoScor, rient(2) + Language.GetFromDictionary("ModelGeo", "ModelGeo_Msg487"));
                    SetLegend(ref SLUgeoScor, rient(2) + Language.GetFromDictionary("ModelGeo", "ModelGeo_Msg488"));
                    SetLegend(ref SLUgeoScor, rient(2) + Language.GetFromDictionary("ModelGeo", "ModelGeo_Msg489"));
                    SetLegend(ref SLUgeoScor, rient(2) + "c'" + Sub("d") + Language.GetFromDictionary("ModelGeo", "ModelGeo_Msg492"));
                    SetLegend(ref SLUgeoScor, rient(2) + "φ'" + Sub("d") + Language.GetFromDictionary("ModelGeo", "ModelGeo_Msg494"));
                    SetLegend(ref SLUgeoScor, rient(2) + "A" + Sub("eff") + Language.GetFromDictionary("ModelGeo", "ModelGeo_Msg497"));
                    SetLegend(ref SLUgeoScor, rient(2) + "V" + Sub("Rd") + Language.GetFromDictionary("ModelGeo", "ModelGeo_Msg498"));
                }
                // Yielded whether or not the table is null.
                yield return SLUgeoScor;
            }

            //** Cedimenti grana grossa
            if (tableselected.Contains(ReportTableEnum.CedGranaGrossa) && _ModelGeo.HasReportCD_SLE)
            {
                // Entered only for the coarse-grained selection with HasReportCD_SLE. Rows come
                // only from reports with CD true, while the three fine-grained tables take reports
                // with CD false.
                Table SLE;
                // 19 columns: 14 values per foundation (Id through C_2) followed by five values
                // per layer (layer name, Δz, E, I_z, w). Every row written below, in every branch,
                // supplies exactly 19 values.
                SLE = InitArray(ref units, ref cells, 19);
                // FIRST COLUMN
                AddMainColumn(ref SLE, ref cells, ref col, "Id");
                AddMainColumn(ref SLE, ref cells, ref col, Language.GetFromDictionary("ModelGeo", "ModelGeo_Msg571"));
                AddMainColumn(ref SLE, ref cells, ref col, "N");
                AddMainColumn(ref SLE, ref cells, ref col, "A");
                AddMainColumn(ref SLE, ref cells, ref col, "p");
                AddMainColumn(ref SLE, ref cells, ref col, "σ'" + Sub("vo"));
                AddMainColumn(ref SLE, ref cells, ref col, "σ'" + Sub("vp"));
                AddMainColumn(ref SLE, ref cells, ref col, "z" + Sub("p"));
                AddMainColumn(ref SLE, ref cells, ref col, "q");
                AddMainColumn(ref SLE, ref cells, ref col, "I" + Sub("z,max"));
                AddMainColumn(ref SLE, ref cells, ref col, "z" + Sub("max"));
                AddMainColumn(ref SLE, ref cells, ref col, "z" + Sub("min"));
                AddMainColumn(ref SLE, ref cells, ref col, "C" + Sub("1"));
                AddMainColumn(ref SLE, ref cells, ref col, "C" + Sub("2"));
                AddMainColumn(ref SLE, ref cells, ref col, "Terr.");
                AddMainColumn(ref SLE, ref cells, ref col, "Δz");
                AddMainColumn(ref SLE, ref cells, ref col, "E");
                AddMainColumn(ref SLE, ref cells, ref col, "I" + Sub("z"));
                AddMainColumn(ref SLE, ref cells, ref col, "w");
                AddColumn(ref SLE, ref cells, ref col, "", ref units);
                AddColumn(ref SLE, ref cells, ref col, "", ref units);
                AddColumn(ref SLE, ref cells, ref col, "", ref units, DimensionalFiguresLibrary.dfForce, UnitsKNm);
                AddColumn(ref SLE, ref cells, ref col, "", ref units, DimensionalFiguresLibrary.dfArea, UnitsKNm);
                AddColumn(ref SLE, ref cells, ref col, "", ref units, DimensionalFiguresLibrary.dfForcePerSurface, UnitsKgcm);
                AddColumn(ref SLE, ref cells, ref col, "", ref units, DimensionalFiguresLibrary.dfForcePerSurface, UnitsKgcm);
                AddColumn(ref SLE, ref cells, ref col, "", ref units, DimensionalFiguresLibrary.dfForcePerSurface, UnitsKgcm);
                AddColumn(ref SLE, ref cells, ref col, "", ref units, DimensionalFiguresLibrary.dfLen, UnitsKNm);
                AddColumn(ref SLE, ref cells, ref col, "", ref units, DimensionalFiguresLibrary.dfForcePerSurface, UnitsKgcm);
                AddColumn(ref SLE, ref cells, ref col, "", ref units);
                AddColumn(ref SLE, ref cells, ref col, "", ref units, DimensionalFiguresLibrary.dfLen, UnitsKNm);
                AddColumn(ref SLE, ref cells, ref col, "", ref units, DimensionalFiguresLibrary.dfLen, UnitsKNm);
                AddColumn(ref SLE, ref cells, ref col, "", ref units);
                AddColumn(ref SLE, ref cells, ref col, "", ref units);
                AddColumn(ref SLE, ref cells, ref col, "", ref units);
                AddColumn(ref SLE, ref cells, ref col, "", ref units, DimensionalFiguresLibrary.dfLen, UnitsKNm);
                // In this table E is the only column with UnitsNmm and w the only one with
                // UnitsKNcm.
                AddColumn(ref SLE, ref cells, ref col, "", ref units, DimensionalFiguresLibrary.dfForcePerSurface, UnitsNmm);
                AddColumn(ref SLE, ref cells, ref col, "", ref units);
                AddColumn(ref SLE, ref cells, ref col, "", ref units, DimensionalFiguresLibrary.dfLen, UnitsKNcm);

                foreach (ReportSLE i in _ModelGeo.ReportsSLE)
                {
                    // A report is listed only when CD is true and IsNotError is true. Any other
                    // report is skipped without a row.
                    if (i.CD && i.IsNotError)
                    {
                        // When q is zero or negative the report gets two fixed rows instead of
                        // layer data. The first writes the nine values up to q, "-" for the nine
                        // columns from I_z,max to I_z, and "0.00" for w. The second starts with
                        // the ModelGeo_Msg586 text passed with 1 and 18, fills 17 "@" cells and
                        // ends with another "0.00". Both rows have 19 cells.
                        if (i.q <= 0)
                        {
                            SetRow(ref SLE, ref cells, ref col, i.NomeFondazione);
                            SetRow(ref SLE, ref cells, ref col, i.IdCombinazione);
                            SetRow(ref SLE, ref cells, ref col, i.Nsd);
                            SetRow(ref SLE, ref cells, ref col, i.A);
                            SetRow(ref SLE, ref cells, ref col, i.p);
                            SetRow(ref SLE, ref cells, ref col, i.SigmaVo);
                            SetRow(ref SLE, ref cells, ref col, i.SigmaVp);
                            SetRow(ref SLE, ref cells, ref col, i.Zp);
                            SetRow(ref SLE, ref cells, ref col, i.q);
                            SetRow(ref SLE, ref cells, ref col, "-");
                            SetRow(ref SLE, ref cells, ref col, "-");
                            SetRow(ref SLE, ref cells, ref col, "-");
                            SetRow(ref SLE, ref cells, ref col, "-");
                            SetRow(ref SLE, ref cells, ref col, "-");
                            SetRow(ref SLE, ref cells, ref col, "-");
                            SetRow(ref SLE, ref cells, ref col, "-");
                            SetRow(ref SLE, ref cells, ref col, "-");
                            SetRow(ref SLE, ref cells, ref col, "-");
                            SetRow(ref SLE, ref cells, ref col, "0.00");
                            SetRow(ref SLE, ref cells, ref col, Language.GetFromDictionary("ModelGeo", "ModelGeo_Msg586"), 1, 18);
                            SetRow(ref SLE, ref cells, ref col, "@");
                            SetRow(ref SLE, ref cells, ref col, "@");
                            SetRow(ref SLE, ref cells, ref col, "@");
                            SetRow(ref SLE, ref cells, ref col, "@");
                            SetRow(ref SLE, ref cells, ref col, "@");
                            SetRow(ref SLE, ref cells, ref col, "@");
                            SetRow(ref SLE, ref cells, ref col, "@");
                            SetRow(ref SLE, ref cells, ref col, "@");
                            SetRow(ref SLE, ref cells, ref col, "@");
                            SetRow(ref SLE, ref cells, ref col, "@");
                            SetRow(ref SLE, ref cells, ref col, "@");
                            SetRow(ref SLE, ref cells, ref col, "@");
                            SetRow(ref SLE, ref cells, ref col, "@");
                            SetRow(ref SLE, ref cells, ref col, "@");
                            SetRow(ref SLE, ref cells, ref col, "@");
                            SetRow(ref SLE, ref cells, ref col, "@");
                            SetRow(ref SLE, ref cells, ref col, "@");
                            SetRow(ref SLE, ref cells, ref col, "0.00");
                        }
                        else if (i.E != null)
                        {
                            // With q positive and E not null, j runs from 0 to E.Count()
                            // inclusive, so a report with n layers writes n layer rows plus one
                            // total row. For n = 3, j = 0 writes the first layer with the
                            // per-foundation values, j = 1 and 2 write the other layers, and j = 3
                            // writes the total. A positive q with E null writes nothing for that
                            // report.
                            for (int j = 0; j <= i.E.Count(); j++)
                            {
                                if (j == 0)
                                {
                                    // On the first row the 14 per-foundation values are passed
                                    // with E.Count() and 1. On the following layer rows the same
                                    // 14 positions hold "@". The count passed here equals the
                                    // number of layer rows written.
                                    SetRow(ref SLE, ref cells, ref col, i.NomeFondazione, i.E.Count(), 1);
                                    SetRow(ref SLE, ref cells, ref col, i.IdCombinazione, i.E.Count(), 1);
                                    SetRow(ref SLE, ref cells, ref col, i.Nsd, i.E.Count(), 1);
                                    SetRow(ref SLE, ref cells, ref col, i.A, i.E.Count(), 1);
                                    SetRow(ref SLE, ref cells, ref col, i.p, i.E.Count(), 1);
                                    SetRow(ref SLE, ref cells, ref col, i.SigmaVo, i.E.Count(), 1);
                                    SetRow(ref SLE, ref cells, ref col, i.SigmaVp, i.E.Count(), 1);
                                    SetRow(ref SLE, ref cells, ref col, i.Zp, i.E.Count(), 1);
                                    SetRow(ref SLE, ref cells, ref col, i.q, i.E.Count(), 1);
                                    SetRow(ref SLE, ref cells, ref col, i.IzMax, i.E.Count(), 1);
                                    SetRow(ref SLE, ref cells, ref col, i.Zmax, i.E.Count(), 1);
                                    SetRow(ref SLE, ref cells, ref col, i.Zmin, i.E.Count(), 1);
                                    SetRow(ref SLE, ref cells, ref col, i.C1, i.E.Count(), 1);
                                    SetRow(ref SLE, ref cells, ref col, i.C2, i.E.Count(), 1);
                                    // The last five values index StratoName, Dz, E, Iz and
                                    // W_strato with the same j, so these collections are read in
                                    // parallel by layer position and need at least E.Count() items
                                    // each.
                                    SetRow(ref SLE, ref cells, ref col, i.StratoName[j]);
                                    SetRow(ref SLE, ref cells, ref col, i.Dz[j]);
                                    SetRow(ref SLE, ref cells, ref col, i.E[j]);
                                    SetRow(ref SLE, ref cells, ref col, i.Iz[j]);
                                    SetRow(ref SLE, ref cells, ref col, i.W_strato[j]);
                                }
                                else if (j <= i.E.Count() - 1)
                                {
                                    // The existing labels name the column each "@" stands for.
                                    // There are 14 of them, matching the 14 values passed with
                                    // E.Count() and 1 on the first row.
                                    SetRow(ref SLE, ref cells, ref col, "@"); // NomeFondazione
                                    SetRow(ref SLE, ref cells, ref col, "@"); // IdCombinazione
                                    SetRow(ref SLE, ref cells, ref col, "@"); // Nsd
                                    SetRow(ref SLE, ref cells, ref col, "@"); // A
                                    SetRow(ref SLE, ref cells, ref col, "@"); // p
                                    SetRow(ref SLE, ref cells, ref col, "@"); // SigmaVo
                                    SetRow(ref SLE, ref cells, ref col, "@"); // SigmaVp
                                    SetRow(ref SLE, ref cells, ref col, "@"); // Zp
                                    SetRow(ref SLE, ref cells, ref col, "@"); // q
                                    SetRow(ref SLE, ref cells, ref col, "@"); // IzMax
                                    SetRow(ref SLE, ref cells, ref col, "@"); // Zmax
                                    SetRow(ref SLE, ref cells, ref col, "@"); // Zmin
                                    SetRow(ref SLE, ref cells, ref col, "@"); // C1
                                    SetRow(ref SLE, ref cells, ref col, "@"); // C2
                                    SetRow(ref SLE, ref cells, ref col, i.StratoName[j]);
                                    SetRow(ref SLE, ref cells, ref col, i.Dz[j]);
                                    SetRow(ref SLE, ref cells, ref col, i.E[j]);
                                    SetRow(ref SLE, ref cells, ref col, i.Iz[j]);
                                    SetRow(ref SLE, ref cells, ref col, i.W_strato[j]);
                                }
                                else
                                {
                                    // The total row opens with the ModelGeo_Msg587 text passed
                                    // with 0 and 18, then 17 "@" cells, then the report's overall
                                    // W in the last column, so 1 + 17 + 1 keeps it at 19 cells.
                                    SetRow(ref SLE, ref cells, ref col, Language.GetFromDictionary("ModelGeo", "ModelGeo_Msg587"), 0, 18);
                                    SetRow(ref SLE, ref cells, ref col, "@");
                                    SetRow(ref SLE, ref cells, ref col, "@");
                                    SetRow(ref SLE, ref cells, ref col, "@");
                                    SetRow(ref SLE, ref cells, ref col, "@");
                                    SetRow(ref SLE, ref cells, ref col, "@");
                                    SetRow(ref SLE, ref cells, ref col, "@");
                                    SetRow(ref SLE, ref cells, ref col, "@");
                                    SetRow(ref SLE, ref cells, ref col, "@");
                                    SetRow(ref SLE, ref cells, ref col, "@");
                                    SetRow(ref SLE, ref cells, ref col, "@");
                                    SetRow(ref SLE, ref cells, ref col, "@");
                                    SetRow(ref SLE, ref cells, ref col, "@");
                                    SetRow(ref SLE, ref cells, ref col, "@");
                                    SetRow(ref SLE, ref cells, ref col, "@");
                                    SetRow(ref SLE, ref cells, ref col, "@");
                                    SetRow(ref SLE, ref cells, ref col, "@");
                                    SetRow(ref SLE, ref cells, ref col, "@");
                                    SetRow(ref SLE, ref cells, ref col, i.W);
                                }
                            }
                        }
                    }
                }
                // The caption and legend follow the column order. The closing line is added last
                // with different arguments.
                if (SLE != null)
                {
                    //** AGGIUNGO LEGENDA
                    SLE.text = Language.GetFromDictionary("ModelGeo", "ModelGeo_Msg518");
                    SetLegend(ref SLE, rient(2) + Language.GetFromDictionary("ModelGeo", "ModelGeo_Msg522"));
                    SetLegend(ref SLE, rient(2) + Language.GetFromDictionary("ModelGeo", "ModelGeo_Msg523"));
                    SetLegend(ref SLE, rient(2) + Language.GetFromDictionary("ModelGeo", "ModelGeo_Msg524"));
                    SetLegend(ref SLE, rient(2) + Language.GetFromDictionary("ModelGeo", "ModelGeo_Msg525"));
                    SetLegend(ref SLE, rient(2) + Language.GetFromDictionary("ModelGeo", "ModelGeo_Msg526"));
                    SetLegend(ref SLE, rient(2) + "σ'" + Sub("vo") + Language.GetFromDictionary("ModelGeo", "ModelGeo_Msg527"));
                    // Some legend lines put a symbol between two dictionary texts, here and on the
                    // next lines, so the wording on each side of a symbol lives in separate keys.
                    SetLegend(ref SLE, rient(2) + "σ'" + Sub("vp") + Language.GetFromDictionary("ModelGeo", "ModelGeo_Msg529") + " z" + Sub("p") + ";");
                    SetLegend(ref SLE, rient(2) + "z" + Sub("p") + Language.GetFromDictionary("ModelGeo", "ModelGeo_Msg531") + "σ'" + Sub("vp") + Language.GetFromDictionary("ModelGeo", "ModelGeo_Msg533"));
                    SetLegend(ref SLE, rient(2) + Language.GetFromDictionary("ModelGeo", "ModelGeo_Msg534") + "σ'" + Sub("vp") + ");");
                    SetLegend(ref SLE, rient(2) + "I" + Sub("z,max") + Language.GetFromDictionary("ModelGeo", "ModelGeo_Msg536"));
                    SetLegend(ref SLE, rient(2) + "z" + Sub("max") + Language.GetFromDictionary("ModelGeo", "ModelGeo_Msg537") + "I" + Sub("z,max") + Language.GetFromDictionary("ModelGeo", "ModelGeo_Msg538"));
                    SetLegend(ref SLE, rient(2) + "z" + Sub("min") + Language.GetFromDictionary("ModelGeo", "ModelGeo_Msg539") + " I" + Sub("z") + Language.GetFromDictionary("ModelGeo", "ModelGeo_Msg540"));
                    SetLegend(ref SLE, rient(2) + "C" + Sub("1") + Language.GetFromDictionary("ModelGeo", "ModelGeo_Msg545"));
                    SetLegend(ref SLE, rient(2) + "C" + Sub("2") + Language.GetFromDictionary("ModelGeo", "ModelGeo_Msg546"));
                    SetLegend(ref SLE, rient(2) + "Terr." + Language.GetFromDictionary("ModelGeo", "ModelGeo_Msg543"));
                    SetLegend(ref SLE, rient(2) + "Δ" + Language.GetFromDictionary("ModelGeo", "ModelGeo_Msg541"));
                    SetLegend(ref SLE, rient(2) + Language.GetFromDictionary("ModelGeo", "ModelGeo_Msg542"));
                    SetLegend(ref SLE, rient(2) + "I" + Sub("z") + Language.GetFromDictionary("ModelGeo", "ModelGeo_Msg544"));
                    SetLegend(ref SLE, rient(2) + Language.GetFromDictionary("ModelGeo", "ModelGeo_Msg547"));
                    // The closing legend line embeds TempoCD. Conversion.Str turns the number into
                    // text with a leading space for positive values, and Strings.Trim removes it,
                    // so 10 becomes " 10" and then "10" between the two dictionary texts. This
                    // line is passed with null and true, unlike the other legend lines.
                    SetLegend(ref SLE, Language.GetFromDictionary("ModelGeo", "ModelGeo_Msg519") + Microsoft.VisualBasic.Strings.Trim(Microsoft.VisualBasic.Conversion.Str(_ModelGeo.TempoCD)) + Language.GetFromDictionary("ModelGeo", "ModelGeo_Msg520"), null, true);
                }
                // Yielded whether or not the table is null.
                yield return SLE;
            }

            //** Cedimenti grana fine
            if (tableselected.Contains(ReportTableEnum.CedGranaFine) && _ModelGeo.HasReportCND_SLE)
            {
                // nCol depends on the fine-grained settlement method set in the model: 10 for
                // Edometrico, 11 for PadfieldSharrock and 9 for SkemptonBjerrum. The conditional
                // headers, unit columns and row values below add up to these same counts for each
                // method.
                int nCol = 0;
                if (_ModelGeo.CalcoloCedCND == ModelGeo.CalcoloCedCNDEnum.Edometrico)
                {
                    nCol = 10;
                }
                else if (_ModelGeo.CalcoloCedCND == ModelGeo.CalcoloCedCNDEnum.PadfieldSharrock)
                {
                    nCol = 11;
                }
                else if (_ModelGeo.CalcoloCedCND == ModelGeo.CalcoloCedCNDEnum.SkemptonBjerrum)
                {
                    nCol = 9;
                }
                Table SLE;
                SLE = InitArray(ref units, ref cells, nCol);
                // Seven headers are common to all methods: Id, combination, N, A, p, the position
                // text and Δz.
                AddMainColumn(ref SLE, ref cells, ref col, "Id");
                AddMainColumn(ref SLE, ref cells, ref col, Language.GetFromDictionary("ModelGeo", "ModelGeo_Msg669"));
                AddMainColumn(ref SLE, ref cells, ref col, "N");
                AddMainColumn(ref SLE, ref cells, ref col, "A");
                AddMainColumn(ref SLE, ref cells, ref col, "p");
                AddMainColumn(ref SLE, ref cells, ref col, Language.GetFromDictionary("ModelGeo", "ModelGeo_Msg670"));
                AddMainColumn(ref SLE, ref cells, ref col, "Δz");
                // SkemptonBjerrum shows E_u and drops I_z, and PadfieldSharrock adds R_0. Only
                // Edometrico labels the settlement column w; the other two use w_0. For Edometrico
                // the headers come to 7 + E + I_z + w = 10.
                if (_ModelGeo.CalcoloCedCND != ModelGeo.CalcoloCedCNDEnum.SkemptonBjerrum)
                {
                    AddMainColumn(ref SLE, ref cells, ref col, "E");
                }
                else
                {
                    AddMainColumn(ref SLE, ref cells, ref col, "E" + Sub("u"));
                }
                if (_ModelGeo.CalcoloCedCND != ModelGeo.CalcoloCedCNDEnum.SkemptonBjerrum)
                {
                    AddMainColumn(ref SLE, ref cells, ref col, "I" + Sub("z"));
                }
                if (_ModelGeo.CalcoloCedCND == ModelGeo.CalcoloCedCNDEnum.PadfieldSharrock)
                {
                    AddMainColumn(ref SLE, ref cells, ref col, "R" + Sub("0"));
                }
                if (_ModelGeo.CalcoloCedCND == ModelGeo.CalcoloCedCNDEnum.Edometrico)
                {
                    AddMainColumn(ref SLE, ref cells, ref col, "w");
                }
                else
                {
                    AddMainColumn(ref SLE, ref cells, ref col, "w" + Sub("0"));
                }
                // Eight unit columns cover the seven common headers and the modulus column (E or
                // E_u, as force per surface). Then come one column without dimension for
                // PadfieldSharrock, one for any method but SkemptonBjerrum, and the settlement
                // column as length. The two conditional calls are identical, so their order
                // against the I_z and R_0 headers does not change the result.
                AddColumn(ref SLE, ref cells, ref col, "", ref units);
                AddColumn(ref SLE, ref cells, ref col, "", ref units);
                AddColumn(ref SLE, ref cells, ref col, "", ref units, DimensionalFiguresLibrary.dfForce, UnitsKNm);
                AddColumn(ref SLE, ref cells, ref col, "", ref units, DimensionalFiguresLibrary.dfArea, UnitsKNm);
                AddColumn(ref SLE, ref cells, ref col, "", ref units, DimensionalFiguresLibrary.dfForcePerSurface, UnitsKgcm);
                AddColumn(ref SLE, ref cells, ref col, "", ref units);
                AddColumn(ref SLE, ref cells, ref col, "", ref units, DimensionalFiguresLibrary.dfLen, UnitsKNm);
                AddColumn(ref SLE, ref cells, ref col, "", ref units, DimensionalFiguresLibrary.dfForcePerSurface, UnitsNmm);
                if (_ModelGeo.CalcoloCedCND == ModelGeo.CalcoloCedCNDEnum.PadfieldSharrock)
                {
                    AddColumn(ref SLE, ref cells, ref col, "", ref units);
                }
                if (_ModelGeo.CalcoloCedCND != ModelGeo.CalcoloCedCNDEnum.SkemptonBjerrum)
                {
                    AddColumn(ref SLE, ref cells, ref col, "", ref units);
                }
                AddColumn(ref SLE, ref cells, ref col, "", ref units, DimensionalFiguresLibrary.dfLen, UnitsKNcm);

                int iSup;
                // Each fine-grained report may contribute several layer rows and one total row,
                // with its own iSup computed below.
                foreach (ReportSLE i in _ModelGeo.ReportsSLE)
                {
                    // Only reports with CD false, IsNotError true and E not null get rows here.
                    // The consolidation table below uses the same filter.
                    if (i.CD == false && i.IsNotError && i.E != null)
                    {
                        // iSup counts the leading layers whose share of the total settlement,
                        // W_strato[j] / W, is at least 0.01, stopping at the first layer below
                        // that. It starts at -1, so k such layers give iSup = k - 1. For example
                        // shares 0.6, 0.3, 0.005, 0.2 stop at the third layer and give iSup = 1,
                        // and the 0.2 layer is never reached. If the first layer is already under
                        // 0.01, iSup stays -1 and the report writes no rows.
                        iSup = -1;
                        for (int j = 0; j < i.E.Count(); j++)
                        {
                            if (i.W_strato[j] / i.W < 0.01) { break; }
                            iSup++;
                        }
                        // j runs from 0 to iSup. j = 0 writes the first row with the
                        // per-foundation values passed with iSup and 1, j from 1 to iSup - 1
                        // writes later layers behind "@" cells, and j = iSup writes the total row.
                        // With iSup = 2 that gives layer 0, layer 1, then the total.
                        for (int j = 0; j <= iSup; j++)
                        {
                            if (j == 0)
                            {
                                SetRow(ref SLE, ref cells, ref col, i.NomeFondazione, iSup, 1);
                                SetRow(ref SLE, ref cells, ref col, i.IdCombinazione, iSup, 1);
                                SetRow(ref SLE, ref cells, ref col, i.Nsd, iSup, 1);
                                SetRow(ref SLE, ref cells, ref col, i.A, iSup, 1);
                                // The undrained checks keep the contact pressure N / (B L) in
                                // q and leave p unset, so p is shown from q, as in the
                                // consolidation table.
                                SetRow(ref SLE, ref cells, ref col, i.q, iSup, 1);
                                // Posizione fills the column headed by ModelGeo_Msg670, the last
                                // of the six values passed with iSup and 1.
                                SetRow(ref SLE, ref cells, ref col, i.Posizione, iSup, 1);
                                SetRow(ref SLE, ref cells, ref col, i.Dz[j]);
                                // The layer values follow the same method switches as the headers,
                                // so each row adds up to nCol cells. For SkemptonBjerrum that is 6
                                // + Δz + E_u + w_0 = 9.
                                if (_ModelGeo.CalcoloCedCND != ModelGeo.CalcoloCedCNDEnum.SkemptonBjerrum)
                                {
                                    SetRow(ref SLE, ref cells, ref col, i.E[j]);
                                }
                                else
                                {
                                    SetRow(ref SLE, ref cells, ref col, i.Eu[j]);
                                }
                                if (_ModelGeo.CalcoloCedCND != ModelGeo.CalcoloCedCNDEnum.SkemptonBjerrum)
                                {
                                    SetRow(ref SLE, ref cells, ref col, i.Iz[j]);
                                }
                                if (_ModelGeo.CalcoloCedCND == ModelGeo.CalcoloCedCNDEnum.PadfieldSharrock)
                                {
                                    SetRow(ref SLE, ref cells, ref col, i.R0[j]);
                                }
                                if (_ModelGeo.CalcoloCedCND == ModelGeo.CalcoloCedCNDEnum.Edometrico)
                                {
                                    // Edometrico writes W_strato for each layer and the other
                                    // methods write W0_strato, matching the w and w_0 headers.
                                    SetRow(ref SLE, ref cells, ref col, i.W_strato[j]);
                                }
                                else
                                {
                                    SetRow(ref SLE, ref cells, ref col, i.W0_strato[j]);
                                }
                            }
                            else if (j <= iSup - 1)
                            {
                                // Six "@" cells fill the positions that the first row filled with
                                // values passed with iSup and 1.
                                SetRow(ref SLE, ref cells, ref col, "@");
                                SetRow(ref SLE, ref cells, ref col, "@");
                                SetRow(ref SLE, ref cells, ref col, "@");
                                SetRow(ref SLE, ref cells, ref col, "@");
                                SetRow(ref SLE, ref cells, ref col, "@");
                                SetRow(ref SLE, ref cells, ref col, "@");
                                SetRow(ref SLE, ref cells, ref col, i.Dz[j]);
                                if (_ModelGeo.CalcoloCedCND != ModelGeo.CalcoloCedCNDEnum.SkemptonBjerrum)
                                {
                                    SetRow(ref SLE, ref cells, ref col, i.E[j]);
                                }
                                else
                                {
                                    SetRow(ref SLE, ref cells, ref col, i.Eu[j]);
                                }
                                if (_ModelGeo.CalcoloCedCND != ModelGeo.CalcoloCedCNDEnum.SkemptonBjerrum)
                                {
                                    SetRow(ref SLE, ref cells, ref col, i.Iz[j]);
                                }
                                if (_ModelGeo.CalcoloCedCND == ModelGeo.CalcoloCedCNDEnum.PadfieldSharrock)
                                {
                                    SetRow(ref SLE, ref cells, ref col, i.R0[j]);
                                }
                                if (_ModelGeo.CalcoloCedCND == ModelGeo.CalcoloCedCNDEnum.Edometrico)
                                {
                                    SetRow(ref SLE, ref cells, ref col, i.W_strato[j]);
                                }
                                else
                                {
                                    SetRow(ref SLE, ref cells, ref col, i.W0_strato[j]);
                                }
                            }
                            else
                            {
                                // The total text is passed with 1 and 9 for Edometrico and with 1
                                // and nCol - 1 for the others. For Edometrico nCol - 1 would also
                                // be 9, so that branch differs in its key (ModelGeo_Msg673 against
                                // ModelGeo_Msg720). For PadfieldSharrock the number is 10 and for
                                // SkemptonBjerrum 8.
                                if (_ModelGeo.CalcoloCedCND == ModelGeo.CalcoloCedCNDEnum.Edometrico)
                                {
                                    SetRow(ref SLE, ref cells, ref col, Language.GetFromDictionary("ModelGeo", "ModelGeo_Msg673"), 1, 9);
                                }
                                else
                                {
                                    SetRow(ref SLE, ref cells, ref col, Language.GetFromDictionary("ModelGeo", "ModelGeo_Msg720"), 1, nCol - 1);
                                }
                                // Seven "@" cells, plus one unless SkemptonBjerrum and one more
                                // with PadfieldSharrock, then the total. For PadfieldSharrock that
                                // is 1 + 7 + 1 + 1 + 1 = 11 cells.
                                SetRow(ref SLE, ref cells, ref col, "@");
                                SetRow(ref SLE, ref cells, ref col, "@");
                                SetRow(ref SLE, ref cells, ref col, "@");
                                SetRow(ref SLE, ref cells, ref col, "@");
                                SetRow(ref SLE, ref cells, ref col, "@");
                                SetRow(ref SLE, ref cells, ref col, "@");
                                SetRow(ref SLE, ref cells, ref col, "@");
                                if (_ModelGeo.CalcoloCedCND != ModelGeo.CalcoloCedCNDEnum.SkemptonBjerrum)
                                {
                                    SetRow(ref SLE, ref cells, ref col, "@");
                                }
                                if (_ModelGeo.CalcoloCedCND == ModelGeo.CalcoloCedCNDEnum.PadfieldSharrock)
                                {
                                    SetRow(ref SLE, ref cells, ref col, "@");
                                }
                                if (_ModelGeo.CalcoloCedCND == ModelGeo.CalcoloCedCNDEnum.Edometrico)
                                {
                                    // The total is W for Edometrico and W0 otherwise, following
                                    // the same split as the settlement column of the layer rows.
                                    SetRow(ref SLE, ref cells, ref col, i.W);
                                }
                                else
                                {
                                    SetRow(ref SLE, ref cells, ref col, i.W0);
                                }
                            }
                            if (i.W_strato[j] / i.W < 0.01) { break; }
                        }
                    }
                }

                // The caption depends on the method, and the legend lines after Δ follow the same
                // method switches as the columns.
                if (SLE != null)
                {
                    //** AGGIUNGO LEGENDA
                    if (_ModelGeo.CalcoloCedCND == ModelGeo.CalcoloCedCNDEnum.Edometrico)
                    {
                        SLE.text = Language.GetFromDictionary("ModelGeo", "ModelGeo_Msg637");
                    }
                    else if (_ModelGeo.CalcoloCedCND == ModelGeo.CalcoloCedCNDEnum.PadfieldSharrock)
                    {
                        SLE.text = Language.GetFromDictionary("ModelGeo", "ModelGeo_Msg674");
                    }
                    else if (_ModelGeo.CalcoloCedCND == ModelGeo.CalcoloCedCNDEnum.SkemptonBjerrum)
                    {
                        SLE.text = Language.GetFromDictionary("ModelGeo", "ModelGeo_Msg721");
                    }
                    // The first nine legend lines are shared by all three methods, three of them
                    // with an rient(4) prefix.
                    SetLegend(ref SLE, rient(2) + Language.GetFromDictionary("ModelGeo", "ModelGeo_Msg640"));
                    SetLegend(ref SLE, rient(2) + Language.GetFromDictionary("ModelGeo", "ModelGeo_Msg641"));
                    SetLegend(ref SLE, rient(2) + Language.GetFromDictionary("ModelGeo", "ModelGeo_Msg642"));
                    SetLegend(ref SLE, rient(2) + Language.GetFromDictionary("ModelGeo", "ModelGeo_Msg643"));
                    SetLegend(ref SLE, rient(2) + Language.GetFromDictionary("ModelGeo", "ModelGeo_Msg644"));
                    SetLegend(ref SLE, rient(2) + Language.GetFromDictionary("ModelGeo", "ModelGeo_Msg645"));
                    SetLegend(ref SLE, rient(4) + Language.GetFromDictionary("ModelGeo", "ModelGeo_Msg646"));
                    SetLegend(ref SLE, rient(4) + Language.GetFromDictionary("ModelGeo", "ModelGeo_Msg647"));
                    SetLegend(ref SLE, rient(4) + Language.GetFromDictionary("ModelGeo", "ModelGeo_Msg648"));
                    SetLegend(ref SLE, rient(2) + "Δ" + Language.GetFromDictionary("ModelGeo", "ModelGeo_Msg649"));
                    if (_ModelGeo.CalcoloCedCND != ModelGeo.CalcoloCedCNDEnum.SkemptonBjerrum)
                    {
                        SetLegend(ref SLE, rient(2) + Language.GetFromDictionary("ModelGeo", "ModelGeo_Msg650"));
                    }
                    else
                    {
                        SetLegend(ref SLE, rient(2) + "E" + Sub("u") + Language.GetFromDictionary("ModelGeo", "ModelGeo_Msg735"));
                    }
                    if (_ModelGeo.CalcoloCedCND != ModelGeo.CalcoloCedCNDEnum.SkemptonBjerrum)
                    {
                        SetLegend(ref SLE, rient(2) + "I" + Sub("z") + Language.GetFromDictionary("ModelGeo", "ModelGeo_Msg651"));
                    }
                    if (_ModelGeo.CalcoloCedCND == ModelGeo.CalcoloCedCNDEnum.PadfieldSharrock)
                    {
                        SetLegend(ref SLE, rient(2) + "R" + Sub("0") + Language.GetFromDictionary("ModelGeo", "ModelGeo_Msg689"));
                    }
                    if (_ModelGeo.CalcoloCedCND == ModelGeo.CalcoloCedCNDEnum.Edometrico)
                    {
                        SetLegend(ref SLE, rient(2) + Language.GetFromDictionary("ModelGeo", "ModelGeo_Msg652"));
                    }
                    else
                    {
                        SetLegend(ref SLE, rient(2) + "w" + Sub("0") + Language.GetFromDictionary("ModelGeo", "ModelGeo_Msg691"));
                    }

                    // The closing line is passed with null and true, as in the coarse-grained
                    // table.
                    SetLegend(ref SLE, Language.GetFromDictionary("ModelGeo", "ModelGeo_Msg638"), null, true);
                }
                // Yielded whether or not the table is null.
                yield return SLE;
            }

            //** Cedimenti grana fine in CONSOLIDAZIONE
            if (tableselected.Contains(ReportTableEnum.CedGranaFineCons) && _ModelGeo.HasReportCND_SLE)
            {
                // nCol is 11 for PadfieldSharrock and 9 for SkemptonBjerrum, matching the
                // conditional headers and values below.
                int nCol = 0;
                if (_ModelGeo.CalcoloCedCND == ModelGeo.CalcoloCedCNDEnum.PadfieldSharrock)
                {
                    nCol = 11;
                }
                else if (_ModelGeo.CalcoloCedCND == ModelGeo.CalcoloCedCNDEnum.SkemptonBjerrum)
                {
                    nCol = 9;
                }
                Table SLEC;
                SLEC = InitArray(ref units, ref cells, nCol);
                // The first seven headers mirror the undrained table but use their own dictionary
                // keys. The modulus column is always E_ed, and PadfieldSharrock adds I_z and R_c
                // before w_c. For SkemptonBjerrum that is 7 + E_ed + w_c = 9.
                AddMainColumn(ref SLEC, ref cells, ref col, "Id");
                AddMainColumn(ref SLEC, ref cells, ref col, Language.GetFromDictionary("ModelGeo", "ModelGeo_Msg802"));
                AddMainColumn(ref SLEC, ref cells, ref col, "N");
                AddMainColumn(ref SLEC, ref cells, ref col, "A");
                AddMainColumn(ref SLEC, ref cells, ref col, "p");
                AddMainColumn(ref SLEC, ref cells, ref col, Language.GetFromDictionary("ModelGeo", "ModelGeo_Msg803"));
                AddMainColumn(ref SLEC, ref cells, ref col, "Δz");
                AddMainColumn(ref SLEC, ref cells, ref col, "E" + Sub("ed"));
                if (_ModelGeo.CalcoloCedCND == ModelGeo.CalcoloCedCNDEnum.PadfieldSharrock)
                {
                    AddMainColumn(ref SLEC, ref cells, ref col, "I" + Sub("z"));
                    AddMainColumn(ref SLEC, ref cells, ref col, "R" + Sub("c"));
                }
                AddMainColumn(ref SLEC, ref cells, ref col, "w" + Sub("c"));
                // Eight unit columns cover the common headers and E_ed, two without dimension
                // cover I_z and R_c with PadfieldSharrock, and w_c comes last as length.
                AddColumn(ref SLEC, ref cells, ref col, "", ref units);
                AddColumn(ref SLEC, ref cells, ref col, "", ref units);
                AddColumn(ref SLEC, ref cells, ref col, "", ref units, DimensionalFiguresLibrary.dfForce, UnitsKNm);
                AddColumn(ref SLEC, ref cells, ref col, "", ref units, DimensionalFiguresLibrary.dfArea, UnitsKNm);
                AddColumn(ref SLEC, ref cells, ref col, "", ref units, DimensionalFiguresLibrary.dfForcePerSurface, UnitsKgcm);
                AddColumn(ref SLEC, ref cells, ref col, "", ref units);
                AddColumn(ref SLEC, ref cells, ref col, "", ref units, DimensionalFiguresLibrary.dfLen, UnitsKNm);
                AddColumn(ref SLEC, ref cells, ref col, "", ref units, DimensionalFiguresLibrary.dfForcePerSurface, UnitsNmm);
                if (_ModelGeo.CalcoloCedCND == ModelGeo.CalcoloCedCNDEnum.PadfieldSharrock)
                {
                    AddColumn(ref SLEC, ref cells, ref col, "", ref units);
                    AddColumn(ref SLEC, ref cells, ref col, "", ref units);
                }
                AddColumn(ref SLEC, ref cells, ref col, "", ref units, DimensionalFiguresLibrary.dfLen, UnitsKNcm);

                int iSup;
                foreach (ReportSLE i in _ModelGeo.ReportsSLE)
                {
                    // Same filter and same iSup count as the undrained table, still based on
                    // W_strato / W, so both tables stop at the same layer for a given report.
                    if (i.CD == false && i.IsNotError && i.E != null)
                    {
                        iSup = -1;
                        for (int j = 0; j < i.E.Count(); j++)
                        {
                            if (i.W_strato[j] / i.W < 0.01) { break; }
                            iSup++;
                        }
                        for (int j = 0; j <= iSup; j++)
                        {
                            if (j == 0)
                            {
                                // As in the undrained table, the six per-foundation values are
                                // passed with iSup and 1, and p is filled from q.
                                SetRow(ref SLEC, ref cells, ref col, i.NomeFondazione, iSup, 1);
                                SetRow(ref SLEC, ref cells, ref col, i.IdCombinazione, iSup, 1);
                                SetRow(ref SLEC, ref cells, ref col, i.Nsd, iSup, 1);
                                SetRow(ref SLEC, ref cells, ref col, i.A, iSup, 1);
                                SetRow(ref SLEC, ref cells, ref col, i.q, iSup, 1);
                                SetRow(ref SLEC, ref cells, ref col, i.Posizione, iSup, 1);
                                SetRow(ref SLEC, ref cells, ref col, i.Dz[j]);
                                // The E_ed column is filled from E, the same collection the
                                // undrained table shows under E for the methods other than
                                // SkemptonBjerrum.
                                SetRow(ref SLEC, ref cells, ref col, i.E[j]);
                                if (_ModelGeo.CalcoloCedCND == ModelGeo.CalcoloCedCNDEnum.PadfieldSharrock)
                                {
                                    SetRow(ref SLEC, ref cells, ref col, i.Iz[j]);
                                    SetRow(ref SLEC, ref cells, ref col, i.Rc[j]);
                                }
                                // The settlement per layer here is Wc_strato, and the total row
                                // writes Wc.
                                SetRow(ref SLEC, ref cells, ref col, i.Wc_strato[j]);
                            }
                            else if (j <= iSup - 1)
                            {
                                SetRow(ref SLEC, ref cells, ref col, "@");
                                SetRow(ref SLEC, ref cells, ref col, "@");
                                SetRow(ref SLEC, ref cells, ref col, "@");
                                SetRow(ref SLEC, ref cells, ref col, "@");
                                SetRow(ref SLEC, ref cells, ref col, "@");
                                SetRow(ref SLEC, ref cells, ref col, "@");
                                SetRow(ref SLEC, ref cells, ref col, i.Dz[j]);
                                SetRow(ref SLEC, ref cells, ref col, i.E[j]);
                                if (_ModelGeo.CalcoloCedCND == ModelGeo.CalcoloCedCNDEnum.PadfieldSharrock)
                                {
                                    SetRow(ref SLEC, ref cells, ref col, i.Iz[j]);
                                    SetRow(ref SLEC, ref cells, ref col, i.Rc[j]);
                                }
                                SetRow(ref SLEC, ref cells, ref col, i.Wc_strato[j]);
                            }
                            else
                            {
                                // The total text is passed with 0 and nCol - 1, followed by seven
                                // "@" cells, two more with PadfieldSharrock, and then Wc. For
                                // SkemptonBjerrum that is 1 + 7 + 1 = 9 cells.
                                SetRow(ref SLEC, ref cells, ref col, Language.GetFromDictionary("ModelGeo", "ModelGeo_Msg807"), 0, nCol - 1);
                                SetRow(ref SLEC, ref cells, ref col, "@");
                                SetRow(ref SLEC, ref cells, ref col, "@");
                                SetRow(ref SLEC, ref cells, ref col, "@");
                                SetRow(ref SLEC, ref cells, ref col, "@");
                                SetRow(ref SLEC, ref cells, ref col, "@");
                                SetRow(ref SLEC, ref cells, ref col, "@");
                                SetRow(ref SLEC, ref cells, ref col, "@");
                                if (_ModelGeo.CalcoloCedCND == ModelGeo.CalcoloCedCNDEnum.PadfieldSharrock)
                                {
                                    SetRow(ref SLEC, ref cells, ref col, "@");
                                    SetRow(ref SLEC, ref cells, ref col, "@");
                                }
                                SetRow(ref SLEC, ref cells, ref col, i.Wc);
                            }
                            if (i.W_strato[j] / i.W < 0.01) { break; }
                        }
                    }
                }

                // The caption is chosen from the method, and the legend lines follow the column
                // order, with the I_z and R_c lines only for PadfieldSharrock.
                if (SLEC != null)
                {
                    //** AGGIUNGO LEGENDA
                    if (_ModelGeo.CalcoloCedCND == ModelGeo.CalcoloCedCNDEnum.PadfieldSharrock)
                    {
                        SLEC.text = Language.GetFromDictionary("ModelGeo", "ModelGeo_Msg763");
                    }
                    else if (_ModelGeo.CalcoloCedCND == ModelGeo.CalcoloCedCNDEnum.SkemptonBjerrum)
                    {
                        SLEC.text = Language.GetFromDictionary("ModelGeo", "ModelGeo_Msg808");
                    }
                    SetLegend(ref SLEC, rient(2) + Language.GetFromDictionary("ModelGeo", "ModelGeo_Msg766"));
                    SetLegend(ref SLEC, rient(2) + Language.GetFromDictionary("ModelGeo", "ModelGeo_Msg767"));
                    SetLegend(ref SLEC, rient(2) + Language.GetFromDictionary("ModelGeo", "ModelGeo_Msg768"));
                    SetLegend(ref SLEC, rient(2) + Language.GetFromDictionary("ModelGeo", "ModelGeo_Msg769"));
                    SetLegend(ref SLEC, rient(2) + Language.GetFromDictionary("ModelGeo", "ModelGeo_Msg770"));
                    SetLegend(ref SLEC, rient(2) + Language.GetFromDictionary("ModelGeo", "ModelGeo_Msg771"));
                    SetLegend(ref SLEC, rient(4) + Language.GetFromDictionary("ModelGeo", "ModelGeo_Msg772"));
                    SetLegend(ref SLEC, rient(4) + Language.GetFromDictionary("ModelGeo", "ModelGeo_Msg773"));
                    SetLegend(ref SLEC, rient(4) + Language.GetFromDictionary("ModelGeo", "ModelGeo_Msg774"));
                    SetLegend(ref SLEC, rient(2) + "Δ" + Language.GetFromDictionary("ModelGeo", "ModelGeo_Msg775"));
                    SetLegend(ref SLEC, rient(2) + "E" + Sub("ed") + Language.GetFromDictionary("ModelGeo", "ModelGeo_Msg776"));
                    if (_ModelGeo.CalcoloCedCND == ModelGeo.CalcoloCedCNDEnum.PadfieldSharrock)
                    {
                        SetLegend(ref SLEC, rient(2) + "I" + Sub("z") + Language.GetFromDictionary("ModelGeo", "ModelGeo_Msg777"));
                        SetLegend(ref SLEC, rient(2) + "R" + Sub("c") + Language.GetFromDictionary("ModelGeo", "ModelGeo_Msg779"));
                    }
                    SetLegend(ref SLEC, rient(2) + "w" + Sub("c") + Language.GetFromDictionary("ModelGeo", "ModelGeo_Msg780"));

                    // The closing line is passed with null and true, like the other settlement
                    // tables.
                    SetLegend(ref SLEC, Language.GetFromDictionary("ModelGeo", "ModelGeo_Msg764"), null, true);
                }
                // Yielded whether or not the table is null.
                yield return SLEC;
            }

            //** Cedimenti grana fine FINE
            if (tableselected.Contains(ReportTableEnum.CedGranaFineEnd) && _ModelGeo.HasReportCND_SLE)
            {
                Table SLE;
                // Eight columns summarising each fine-grained report in one row: Id, combination,
                // N, p, the position text, and the three settlements w_0, w_c and w.
                SLE = InitArray(ref units, ref cells, 8);
                AddMainColumn(ref SLE, ref cells, ref col, "Id");
                AddMainColumn(ref SLE, ref cells, ref col, Language.GetFromDictionary("ModelGeo", "ModelGeo_Msg891"));
                AddMainColumn(ref SLE, ref cells, ref col, "N");
                AddMainColumn(ref SLE, ref cells, ref col, "p");
                AddMainColumn(ref SLE, ref cells, ref col, Language.GetFromDictionary("ModelGeo", "ModelGeo_Msg892"));
                AddMainColumn(ref SLE, ref cells, ref col, "w" + Sub("0"));
                AddMainColumn(ref SLE, ref cells, ref col, "w" + Sub("c"));
                AddMainColumn(ref SLE, ref cells, ref col, "w");
                // Unit columns: two text columns, N as force, p as force per surface, the position
                // without dimension, and the three settlements as length in the same unit set.
                AddColumn(ref SLE, ref cells, ref col, "", ref units);
                AddColumn(ref SLE, ref cells, ref col, "", ref units);
                AddColumn(ref SLE, ref cells, ref col, "", ref units, DimensionalFiguresLibrary.dfForce, UnitsKNm);
                AddColumn(ref SLE, ref cells, ref col, "", ref units, DimensionalFiguresLibrary.dfForcePerSurface, UnitsKgcm);
                AddColumn(ref SLE, ref cells, ref col, "", ref units);
                AddColumn(ref SLE, ref cells, ref col, "", ref units, DimensionalFiguresLibrary.dfLen, UnitsKNcm);
                AddColumn(ref SLE, ref cells, ref col, "", ref units, DimensionalFiguresLibrary.dfLen, UnitsKNcm);
                AddColumn(ref SLE, ref cells, ref col, "", ref units, DimensionalFiguresLibrary.dfLen, UnitsKNcm);
                foreach (ReportSLE i in _ModelGeo.ReportsSLE)
                {
                    // Every report with CD false gets one row here. Unlike the two tables above
                    // there is no IsNotError or E check and no layer rows.
                    if (i.CD == false)
                    {
                        SetRow(ref SLE, ref cells, ref col, i.NomeFondazione);
                        SetRow(ref SLE, ref cells, ref col, i.IdCombinazione);
                        SetRow(ref SLE, ref cells, ref col, i.Nsd);
                        // For example q = 0.35 is written as 35.
                        SetRow(ref SLE, ref cells, ref col, i.q * 100); // In questo test si stampi il valore percentuale di q
                        SetRow(ref SLE, ref cells, ref col, i.Posizione);
                        SetRow(ref SLE, ref cells, ref col, i.W0);
                        SetRow(ref SLE, ref cells, ref col, i.Wc);
                        // w is written from W beside W0 and Wc, so the three totals from the other
                        // settlement tables appear side by side.
                        SetRow(ref SLE, ref cells, ref col, i.W);
                    }
                }

                // Captions are set only for PadfieldSharrock and SkemptonBjerrum. With any other
                // method the legend is still added, but text is not assigned here.
                if (SLE != null)
                {
                    //** AGGIUNGO LEGENDA
                    if (_ModelGeo.CalcoloCedCND == ModelGeo.CalcoloCedCNDEnum.PadfieldSharrock)
                    {
                        SLE.text = Language.GetFromDictionary("ModelGeo", "ModelGeo_Msg850");
                    }
                    else if (_ModelGeo.CalcoloCedCND == ModelGeo.CalcoloCedCNDEnum.SkemptonBjerrum)
                    {
                        SLE.text = Language.GetFromDictionary("ModelGeo", "ModelGeo_Msg895");
                    }
                    SetLegend(ref SLE, rient(2) + Language.GetFromDictionary("ModelGeo", "ModelGeo_Msg853"));
                    SetLegend(ref SLE, rient(2) + Language.GetFromDictionary("ModelGeo", "ModelGeo_Msg854"));
                    SetLegend(ref SLE, rient(2) + Language.GetFromDictionary("ModelGeo", "ModelGeo_Msg855"));
                    SetLegend(ref SLE, rient(2) + Language.GetFromDictionary("ModelGeo", "ModelGeo_Msg857"));
                    SetLegend(ref SLE, rient(2) + Language.GetFromDictionary("ModelGeo", "ModelGeo_Msg858"));
                    SetLegend(ref SLE, rient(4) + Language.GetFromDictionary("ModelGeo", "ModelGeo_Msg859"));
                    SetLegend(ref SLE, rient(4) + Language.GetFromDictionary("ModelGeo", "ModelGeo_Msg860"));
                    SetLegend(ref SLE, rient(4) + Language.GetFromDictionary("ModelGeo", "ModelGeo_Msg861"));
                    SetLegend(ref SLE, rient(2) + "w" + Sub("0") + Language.GetFromDictionary("ModelGeo", "ModelGeo_Msg867"));
                    SetLegend(ref SLE, rient(2) + "w" + Sub("c") + Language.GetFromDictionary("ModelGeo", "ModelGeo_Msg868"));
                    SetLegend(ref SLE, rient(2) + Language.GetFromDictionary("ModelGeo", "ModelGeo_Msg869"));

                    // The closing line is passed with null and true, as in the other settlement
                    // tables.
                    SetLegend(ref SLE, Language.GetFromDictionary("ModelGeo", "ModelGeo_Msg851"), null, true);
                }
                // Last table of the method. After this yield the enumeration ends.
                yield return SLE;
            }
        }
    }
}
