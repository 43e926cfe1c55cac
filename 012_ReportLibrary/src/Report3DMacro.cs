/*
 * Gathers what a report needs from a model: the model, its post-processor, the active regulation,
 * an optional add-on geometry model, the envelope selection, a stress-check session and seven unit
 * systems. The main constructor then loads the template, fills the localized message table and
 * sets counters, in that order. Report text is built from messages pulled by index through
 * SetProgressiveMessagges, plus Sub/Sup tags and the Greek symbol constants. Two calculation
 * helpers also live here: GetContactLenght trims a segment length by code, and
 * GetNormalForceEdgePerTab sums interface normal forces along each of a panel's four edges.
 */
using System;
using System.Collections.Generic;
using _3DMCore;
using _3DMGeoCore;
using BaseLyr;
using iTextSharp.text;
using iTextSharp.text.pdf;
using lang3dm;
using ReportBase;
using TeltaZo;
using ThemeManagementUI;

namespace ReportLibrary
{
    internal partial class Report3DMacro : ReportBase.ReportBase
    {
        /// <summary>
        /// Overrides the base class flag with a constant false for every instance of this report.
        /// </summary>
        protected override bool debug
        {
            get
            {
                return false;
            }
        }
        private Model _model;
        private Dictionary<string, object> dict;
        private UnitSet UnitsNm;
        private UnitSet UnitsNcm;
        private UnitSet UnitsNmm;
        private UnitSet UnitsKgm;
        private UnitSet UnitsKNm;
        private UnitSet UnitsKNcm;
        private UnitSet UnitsKgcm;
        private ModelPostProcessor mp;
        private List<ReportTableEnum> tableselected;
        private Regulation reg;
        int[] RowSpan, ColSpan;
        int FiberCount;
        int DalterenCount;
        int ReinforcedmasonryCount;
        int ArmoxCount;
        int ReinforcementNodeCount;
        int PanelCount;
        int BodyCount;
        int MansoryPanelCount;
        int RCWallCount;
        int RestraintCount;
        int KinematicsCount;
        int FoundationCount;
        int FrameCount;
        int LineFoundationCount;
        int PointForceDispOnPanelCount;
        bool FirstOutputTab;
        int CBPlateCount;
        int CBRigidCount;
        int OOPStressCheckersCount;
        int OldMaterial;
        int NewMaterial;
        int ReinforcedConcreteCount;
        int SteelWorksCount;
        int FrameSectionReinforcementCount;
        int FrameSectionFRPCount;
        int FrameSectionCAMCount;
        int ModeljointCount;
        int NonSeismicCount;
        int SeismicCount;
        bool MasonryReinforceUsed;
        _3DMGeoCore.ModelGeo _ModelGeo;
        List<object[]> EnvelopeList;
        int EnvelopIndex;
        bool _GeoAddOn;
        bool HasNodeToCheck;
        bool HasFrameShearCheck;
        bool HasMultimodalAnalysis;
        bool HasSRSL;
        int ww = -1;
        /// <summary>
        /// Bound to the current analysis in the main constructor through NewAnalysis, and only when
        /// the model has a current analysis.
        /// </summary>
        StressCheckerOperations op = new StressCheckerOperations();
        /// <summary>
        /// Defaults to Word2013; only the three-argument constructor replaces it.
        /// </summary>
        public OutputType _OutputType = OutputType.Word2013;
        /// <summary>
        /// Filled once by SetStaticMessagges with the contiguous keys 0 to 1862 and read by
        /// SetProgressiveMessagges; SortedList.Add throws on a duplicate key, so the table must not
        /// be filled twice.
        /// </summary>
        SortedList<int, string> frmTab_Msg = new SortedList<int, string>();

        #region Costruttori
        /// <summary>       
        /// Costruttore con parametro il modello
        /// template         token per i file Html del report report
        ///   0   Base  
        ///   1   + Spostamenti   
        /// </summary>    
        public Report3DMacro(Model model, string template, Dictionary<string, object> dict, List<ReportTableEnum> _tableselected, bool FirstOutputTab = false, List<object[]> EnvelopeList = null, int EnvelopIndex = -1, bool GeoAddOn = false) : base()
        {
            _model = model;
            this.dict = dict;
            mp = _model.PostProcessor;
            tableselected = _tableselected;

            // The regulation in force for this report is the one indexed by the model's
            // CurrentRegulation.
            reg = _model.Regulations[_model.CurrentRegulation];
            this.FirstOutputTab = FirstOutputTab;
            _GeoAddOn = GeoAddOn;
            // _ModelGeo is set only when GeoAddOn is true and third-party models exist; it takes
            // entry 0 of the collection cast to ModelGeo, and otherwise stays null.
            if (_GeoAddOn)
                if (!_model.ThirdPartyModels.IsNull())
                    _ModelGeo = (ModelGeo)_model.ThirdPartyModels.get_ThirdPartyModelCollection(0);
            this.EnvelopeList = EnvelopeList;
            this.EnvelopIndex = EnvelopIndex;
            // Both levels are checked so NewAnalysis runs only with a real analysis; An is cast to
            // StaticAnalysis, so any other analysis type raises InvalidCastException here.
            if (_model.CurrentAn != null)
                if (_model.CurrentAn.An != null)
                    op.NewAnalysis(_model, ((StaticAnalysis)_model.CurrentAn.An).ParentPush, _model.CurrentAn.AUStaticStep);

            // Each unit set is looked up by its force, length and time unit names.
            UnitsNm = _model.UnitSets.Find("N", "m", "s");
            UnitsNcm = _model.UnitSets.Find("N", "cm", "s");
            UnitsNmm = _model.UnitSets.Find("N", "mm", "s");
            UnitsKgm = _model.UnitSets.Find("kgf", "m", "s");
            UnitsKNm = _model.UnitSets.Find("kN", "m", "s");
            UnitsKNcm = _model.UnitSets.Find("kN", "cm", "s");
            UnitsKgcm = _model.UnitSets.Find("kgf", "cm", "s");
            // The message table is filled after the template loads and before the counters are
            // set.
            Load(template);
            SetStaticMessagges();
            SetCounters();
        }
        #region  Eredita
        /// <summary>       
        /// Costruttore con parametro il modello
        /// template         token per i file Html del report report
        ///   0   Base  
        ///   1   + Spostamenti   
        /// </summary>    
        public Report3DMacro(Model model, string template, OutputType OutputType) : base()
        {
            // Sets only the model, template and output type; dict, mp, reg and the unit sets stay
            // null and the message table stays empty, so members that use them need the main
            // constructor.
            _model = model;
            Load(template);
            _OutputType = OutputType;
        }
        #endregion
        /// <summary>
        /// Turns a flag into report text: false gives "no", true gives "si".
        /// </summary>
        private string ToString(bool val)
        {
            if (val == false)
                return "no";
            else
                return "si";
        }
        private void SetStaticMessagges()
        {
            // Keys are offset by 54 and zero-padded to three digits: i = 0 reads "frmTab_Msg054"
            // and i = 45 reads "frmTab_Msg099".
            for (int i = 0; i <= 45; i++)
            {
                frmTab_Msg.Add(i, Language.GetFromDictionary("frmTab", "frmTab_Msg0" + (i + 54)));
            }
            // From i = 46 the resource number already has three or more digits: 46 reads
            // "frmTab_Msg100" and 1769 reads "frmTab_Msg1823".
            for (int i = 46; i <= 1769; i++)
            {
                frmTab_Msg.Add(i, Language.GetFromDictionary("frmTab", "frmTab_Msg" + (i + 54)));
            }
            //Aggiunta Msg Meccanismi Distribuiti
            frmTab_Msg.Add(1770, Language.GetFromDictionary("frmTab", "frmTab_Msg2425"));
            frmTab_Msg.Add(1771, Language.GetFromDictionary("frmTab", "frmTab_Msg2426"));
            frmTab_Msg.Add(1772, Language.GetFromDictionary("frmTab", "frmTab_Msg2427"));
            // Offset 5: key 1773 reads "frmTab_Msg1778" and 1780 reads "frmTab_Msg1785".
            for (int i = 1773; i <= 1780; i++)
            {
                frmTab_Msg.Add(i, Language.GetFromDictionary("frmTab", "frmTab_Msg" + (i + 5)));
            }
            // Offset 43: key 1781 reads "frmTab_Msg1824" and 1806 reads "frmTab_Msg1849".
            for (int i = 1781; i <= 1806; i++)
            {
                frmTab_Msg.Add(i, Language.GetFromDictionary("frmTab", "frmTab_Msg" + (i + 43)));
            }
            // Offset 64: key 1807 reads "frmTab_Msg1871" and 1829 reads "frmTab_Msg1893".
            for (int i = 1807; i <= 1829; i++)
            {
                frmTab_Msg.Add(i, Language.GetFromDictionary("frmTab", "frmTab_Msg" + (i + 64)));
            }
            // Offset 565: key 1830 reads "frmTab_Msg2395" and 1859 reads "frmTab_Msg2424", just
            // below the resources used for keys 1770 to 1772.
            for (int i = 1830; i <= 1859; i++)
            {
                frmTab_Msg.Add(i, Language.GetFromDictionary("frmTab", "frmTab_Msg" + (i + 565)));
            }
            //Aggiunta Msg Carichi su Parete
            frmTab_Msg.Add(1860, Language.GetFromDictionary("frmTab", "frmTab_Msg2429"));
            frmTab_Msg.Add(1861, Language.GetFromDictionary("frmTab", "frmTab_Msg2430"));
            frmTab_Msg.Add(1862, Language.GetFromDictionary("frmTab", "frmTab_Msg2431"));
        }
        /// <summary>
        /// Advances the caller's counter before the lookup, so a counter starting at -1 returns key
        /// 0 and each later call returns the next message. Past key 1862 the SortedList indexer
        /// throws KeyNotFoundException, and the result is trimmed of surrounding whitespace.
        /// </summary>
        public string SetProgressiveMessagges(ref int i)
        {
            i = i + 1;
            return frmTab_Msg[i].Trim();
        }
        /// <summary>
        /// Returns the message at key i + 1 without changing the caller's value, so repeated calls
        /// with the same i return the same text.
        /// </summary>
        public string SetProgressiveMessagges(int i)
        {
            i = i + 1;
            return frmTab_Msg[i].Trim();
        }
        /// <summary>
        /// Wraps text in HTML subscript tags, so Sub("d") gives "&lt;sub&gt;d&lt;/sub&gt;"; Sup
        /// does the same with superscript tags.
        /// </summary>
        public string Sub(string s)
        {
            return "<sub>" + s + "</sub>";
        }
        public string Sup(string s)
        {
            return "<sup>" + s + "</sup>";
        }
        #region Costanti Simbologia
        /// <summary>
        /// Each letter has a lowercase constant and a doubled-letter constant for its capital, such
        /// as Greekd "δ" and GreekDD "Δ". They are meant to be joined into report text with Sub and
        /// Sup.
        /// </summary>
        public const string Greeka = "α";
        public const string GreekAA = "A";
        public const string Greekb = "β";
        public const string GreekBB = "B";
        public const string Greekc = "χ";
        public const string GreekCC = "C";
        public const string Greekd = "δ";
        public const string GreekDD = "Δ";
        public const string Greeke = "ε";
        public const string GreekEE = "E";
        public const string Greekf = "φ";
        public const string GreekFF = "F";
        public const string Greekg = "γ";
        public const string GreekGG = "Γ";
        public const string Greekh = "η";
        public const string GreekHH = "H";
        public const string Greeki = "ι";
        public const string GreekII = "Ι";
        public const string Greekj = "φ";
        public const string GreekJJ = "Φ";
        public const string Greekk = "κ";
        public const string GreekKK = "K";
        public const string Greekl = "λ";
        public const string GreekLL = "Λ";
        public const string Greekm = "μ";
        public const string GreekMM = "M";
        public const string Greekn = "ν";
        public const string GreekNN = "N";
        public const string Greeko = "o";
        public const string GreekOO = "O";
        public const string Greekp = "π";
        public const string GreekPP = "Π";
        public const string Greekq = "θ";
        public const string GreekQQ = "Θ";
        public const string Greekr = "ρ";
        public const string GreekRR = "R";
        public const string Greeks = "σ";
        public const string GreekSS = "Σ";
        public const string Greekt = "τ";
        public const string GreekTT = "T";
        public const string Greeku = "υ";
        public const string GreekUU = "Y";
        public const string Greekw = "ω";
        public const string GreekWW = "Ω";
        public const string Greekx = "ξ";
        public const string GreekXX = "Ξ";
        public const string Greeky = "ψ";
        public const string GreekYY = "Ψ";
        public const string Greekz = "ζ";
        public const string GreekZZ = "Ζ";

        #endregion
        #endregion
        #region metodi per calcolo livello
        /// <summary>
        /// The endpoints are ordered first, so the base length is never negative. Code 0 returns it
        /// whole, 1 subtracts the span xcmax - xcmin, 2 subtracts xtmax - xtmin, 3 subtracts both,
        /// and any other code returns 0. For example, x1 = 5 and x2 = 1 give a base of 4, and code
        /// 3 with spans of 1 and 0.5 gives 2.5. The result is not clamped at zero.
        /// </summary>
        private float GetContactLenght(int code, float x1, float x2, float xcmin, float xcmax, float xtmin, float xtmax)
        {
            float length = 0;
            if (x2 < x1)
            {
                float temp = x2;
                x2 = x1;
                x1 = temp;
            }
            var basedeltax = x2 - x1;

            switch (code)
            {
                case 0:
                    length = basedeltax;
                    break;
                case 1:
                    length = basedeltax - (xcmax - xcmin);
                    break;
                case 2:
                    length = basedeltax - (xtmax - xtmin);
                    break;
                case 3:
                    length = basedeltax - (xcmax - xcmin) - (xtmax - xtmin);
                    break;
            }

            return length;
        }
        #endregion

        /// <summary>
        /// Returns four sums, one per panel edge: edge i runs from computational node i to node i +
        /// 1, wrapping round to node 0.
        /// </summary>
        public float[] GetNormalForceEdgePerTab(Panel p)
        {
            int ind = 0;
            float B, _B;
            float PoiX = 0;
            var PlanB = new Vector3F();
            InterfaceResponse ir;
            int j, TotalNumberOfInterfaces;
            float[] ret = new float[4];
            for (int i = 0; i <= 3; i++)
            {
                j = i + 1;
                // The wrap makes edge 3 run from node 3 back to node 0.
                if (j == 4) j = 0;
                ret[i] = 0; _B = 0;
                // This first pass only asks whether any interface lies on the edge, so it stops
                // counting past one. An edge with none keeps 0 and is skipped.
                TotalNumberOfInterfaces = 0;
                foreach (InterfaceEdge interf in p.Interfaces)
                {
                    if (interf.IsIncludedInEdge(p.ComputationalNode[i], p.ComputationalNode[j]))
                    {
                        TotalNumberOfInterfaces++;
                        if (TotalNumberOfInterfaces > 1) { break; }
                    }
                }
                if (TotalNumberOfInterfaces == 0) continue;

                foreach (InterfaceEdge interf in p.Interfaces)
                {
                    if (interf.IsIncludedInEdge(p.ComputationalNode[i], p.ComputationalNode[j]))
                    {
                        // The interface response is found through the panel's wall index and the
                        // interface's index within that wall.
                        ir = _model.Response.WallResponses[p.Wall.ModelIndex].InterfaceResponses[interf.Interf.WallIndex];
                        Vector3F n;
                        // ind tells which side of the interface the panel is on. If the panel is
                        // on neither side, a message box is shown and ind keeps its previous
                        // value, starting at 0, while the sum goes on.
                        if (ReferenceEquals(interf.Interf.Element[0], p))
                            ind = 0;
                        else if (ReferenceEquals(interf.Interf.Element[1], p))
                            ind = 1;
                        else
                        {
                            bool _bt = false;
                            ShowMessage.ShowMsg("Attenzione l'elemento non appartiene all'interfaccia selezionata.", Microsoft.VisualBasic.MsgBoxStyle.OkOnly, "3DMacro", ref _bt);
                        }
                        // n is passed by ref, so it is reset before each call and no vector from
                        // an earlier interface is passed in.
                        n = null;
                        // PlanB is the same default vector for every call, and PoiX is passed by
                        // ref across every interface and edge.
                        B = ir.GetNM(p, i, PlanB, ref PoiX, ind, ref n);
                        _B += B;
                    }
                }
                // ret[i] was zeroed at the start of this edge, so it ends up holding that edge's
                // total.
                ret[i] += _B;
            }
            return ret;
        }
    }
}
