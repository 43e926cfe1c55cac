/*
 * Builds LocalizedStrings.StringItem entries, grouped as general texts, form-utility texts and
 * math texts, and exposes each one as a read-only string property. LanguageClass has three public
 * fields, General, FormUti and Math, and each is initialized with a new instance of its nested
 * class. Field initializers run in textual order, so constructing LanguageClass runs the
 * GeneralClass, FormUtiClass and MathClass constructors in that sequence, and an exception thrown
 * in any of them makes the whole LanguageClass construction fail. Each nested constructor builds
 * all of its StringItems up front with the same four-step pattern, and each getter hands its
 * StringItem to MethodSerializer.NavigateCondition every time it is read. Because one field is
 * named Math, the simple name Math inside LanguageClass and its nested classes resolves to that
 * field, so the library class must be written as System.Math there.
 */
using System;
using System.Collections.Generic;

namespace TeltaZo.Resources
{
    /// <summary>
    /// Partizioni della stringa di lingua
    /// </summary>
    public class LanguageClass
    {

        #region ===== Publics members =====

        /// <summary>
        /// Campi generici
        /// </summary>
        public GeneralClass General = new GeneralClass();

        /// <summary>
        /// Stringhe relative alle utilità dei form
        /// </summary>
        public FormUtiClass FormUti = new FormUtiClass();

        /// <summary>
        /// Stringhe relative ai testi usati da math
        /// </summary>
        public MathClass Math = new MathClass();

        #endregion

        #region ===== Constructors =====

        /// <summary>
        /// Costruttore
        /// </summary>
        public LanguageClass()
        {
        }

        #endregion

        #region ===== Sub-Classes (in-generics) =====

        /// <summary>
        /// Campi generici
        /// </summary>
        public class GeneralClass
        {
            #region ===== Privates members =====

            /// <summary>
            /// Each of these sixteen fields is assigned exactly once, in the GeneralClass
            /// constructor, and only the matching getter below reads it. Every assignment uses new,
            /// which either returns an object or throws, so once construction completes none of
            /// these fields is null.
            /// </summary>
            private LocalizedStrings.StringItem mYears;
            private LocalizedStrings.StringItem mMonths;
            private LocalizedStrings.StringItem mDays;
            private LocalizedStrings.StringItem mHours;
            private LocalizedStrings.StringItem mMinutes;
            private LocalizedStrings.StringItem mSeconds;
            private LocalizedStrings.StringItem mCancel;
            private LocalizedStrings.StringItem mYes;
            private LocalizedStrings.StringItem mNo;
            /// <summary>
            /// mErrorGlobal, mErrorNoScript and mError are separate items, each backed by its own
            /// dictionary built in the constructor, so changing the texts of one does not affect
            /// the other two.
            /// </summary>
            private LocalizedStrings.StringItem mErrorGlobal;
            private LocalizedStrings.StringItem mErrorNoScript;
            private LocalizedStrings.StringItem mError;
            private LocalizedStrings.StringItem mToday;
            private LocalizedStrings.StringItem mCookieConfirm;
            private LocalizedStrings.StringItem mSessionExpired;
            private LocalizedStrings.StringItem mWarning;

            #endregion

            #region ===== Publics function (in-partitions) =====

            /// <summary>
            /// Anni
            /// </summary>
            public string Years
            {
                // The property has a getter only, so callers cannot replace the StringItem behind
                // Years; the field is set by the constructor alone.
                get
                {
                    // The result is not cached in this class: each read calls
                    // MethodSerializer.NavigateCondition again with mYears and returns whatever
                    // that call gives at the moment of the read.
                    return BaseLibNet2020.MethodSerializer.NavigateCondition(this.mYears);
                }
            }

            /// <summary>
            /// Mesi
            /// </summary>
            public string Months
            {
                get
                {
                    // Every getter in GeneralClass has this same one-line shape, passing its own
                    // field to MethodSerializer.NavigateCondition, so how a text is resolved is
                    // decided in that one call and not in the individual properties.
                    return BaseLibNet2020.MethodSerializer.NavigateCondition(this.mMonths);
                }
            }

            /// <summary>
            /// Giorni
            /// </summary>
            public string Days
            {
                get
                {
                    return BaseLibNet2020.MethodSerializer.NavigateCondition(this.mDays);
                }
            }

            /// <summary>
            /// Ore
            /// </summary>
            public string Hours
            {
                get
                {
                    return BaseLibNet2020.MethodSerializer.NavigateCondition(this.mHours);
                }
            }

            /// <summary>
            /// Minuti
            /// </summary>
            public string Minutes
            {
                get
                {
                    return BaseLibNet2020.MethodSerializer.NavigateCondition(this.mMinutes);
                }
            }

            /// <summary>
            /// Secondi
            /// </summary>
            public string Seconds
            {
                get
                {
                    return BaseLibNet2020.MethodSerializer.NavigateCondition(this.mSeconds);
                }
            }

            /// <summary>
            /// Cancel
            /// </summary>
            public string Cancel
            {
                get
                {
                    return BaseLibNet2020.MethodSerializer.NavigateCondition(this.mCancel);
                }
            }

            /// <summary>
            /// Si
            /// </summary>
            public string Yes
            {
                get
                {
                    // Yes and No, like every property here, take no arguments, so the string
                    // returned depends only on the stored StringItem and on the state
                    // MethodSerializer.NavigateCondition reads at call time.
                    return BaseLibNet2020.MethodSerializer.NavigateCondition(this.mYes);
                }
            }

            /// <summary>
            /// No
            /// </summary>
            public string No
            {
                get
                {
                    // mNo was built from a dictionary whose two calls both pass 0x4773 to the
                    // inner PartitionType.NavigateCondition; see the constructor.
                    return BaseLibNet2020.MethodSerializer.NavigateCondition(this.mNo);
                }
            }

            /// <summary>
            /// Errore generico
            /// </summary>
            public string ErrorGlobal
            {
                get
                {
                    return BaseLibNet2020.MethodSerializer.NavigateCondition(this.mErrorGlobal);
                }
            }

            /// <summary>
            /// Errore per script disabilitati
            /// </summary>
            public string ErrorNoScript
            {
                get
                {
                    return BaseLibNet2020.MethodSerializer.NavigateCondition(this.mErrorNoScript);
                }
            }

            /// <summary>
            /// Errore
            /// </summary>
            public string Error
            {
                get
                {
                    // Inside GeneralClass the simple name Error refers to this property, not to
                    // any type of that name.
                    return BaseLibNet2020.MethodSerializer.NavigateCondition(this.mError);
                }
            }

            /// <summary>
            /// Oggi
            /// </summary>
            public string Today
            {
                get
                {
                    return BaseLibNet2020.MethodSerializer.NavigateCondition(this.mToday);
                }
            }

            /// <summary>
            /// Messaggio di consenso cookie
            /// </summary>
            public string CookieConfirm
            {
                get
                {
                    return BaseLibNet2020.MethodSerializer.NavigateCondition(this.mCookieConfirm);
                }
            }

            /// <summary>
            /// Sessione scaduta
            /// </summary>
            public string SessionExpired
            {
                get
                {
                    return BaseLibNet2020.MethodSerializer.NavigateCondition(this.mSessionExpired);
                }
            }

            /// <summary>
            /// Avviso
            /// </summary>
            public string Warning
            {
                get
                {
                    // Warning is the last of the sixteen getters; adding a text means adding a
                    // field above, a getter like this one and a matching block in the constructor.
                    return BaseLibNet2020.MethodSerializer.NavigateCondition(this.mWarning);
                }
            }
            #endregion

            #region ===== Constructors =====

            /// <summary>
            /// Builds all sixteen StringItems in field order, each with the same four steps: create
            /// an empty Dictionary&lt;string, string&gt;, pass it to FormManager.NavigateCondition
            /// twice, then pass it to the StringItem constructor. In every block the first call
            /// passes PartitionType.NavigateCondition(0x4651) as its second argument and the second
            /// call passes PartitionType.NavigateCondition(0x4667), so the second argument is fixed
            /// per call position, while the number in the third argument changes from item to item.
            /// </summary>
            public GeneralClass()
            {
                // A new dictionary is created for each item, so no two StringItems are handed the
                // same dictionary instance; reusing one across items would give them all a single
                // shared object.
                Dictionary<string, string> yearsTexts = new Dictionary<string, string>();
                // Arguments nest two deep: the inner PartitionType.NavigateCondition result is
                // passed to GroupConverter.NavigateCondition, and that result becomes the third
                // argument, while the dictionary itself is the first argument.
                BaseLibNet2020.FormManager.NavigateCondition(yearsTexts, BaseLibNet2020.PartitionType.NavigateCondition(0x4651), BaseLibNet2020.GroupConverter.NavigateCondition(BaseLibNet2020.PartitionType.NavigateCondition(0x4656)));
                // The second call differs from the first only in the two numbers: 0x4667 for the
                // second argument, which every second call uses, and an item-specific number
                // inside the third.
                BaseLibNet2020.FormManager.NavigateCondition(yearsTexts, BaseLibNet2020.PartitionType.NavigateCondition(0x4667), BaseLibNet2020.GroupConverter.NavigateCondition(BaseLibNet2020.PartitionType.NavigateCondition(0x466C)));
                // The StringItem is constructed only after both calls have been made with the
                // dictionary; moving this line above them would hand the constructor the
                // dictionary before those calls ran.
                this.mYears = new LocalizedStrings.StringItem(yearsTexts);
                // Months, and every later block, repeats the Years steps with a fresh dictionary;
                // from Years to Months only the inner numbers of the third arguments change,
                // 0x4656 and 0x466C becoming 0x467D and 0x468E.
                Dictionary<string, string> monthsTexts = new Dictionary<string, string>();
                BaseLibNet2020.FormManager.NavigateCondition(monthsTexts, BaseLibNet2020.PartitionType.NavigateCondition(0x4651), BaseLibNet2020.GroupConverter.NavigateCondition(BaseLibNet2020.PartitionType.NavigateCondition(0x467D)));
                BaseLibNet2020.FormManager.NavigateCondition(monthsTexts, BaseLibNet2020.PartitionType.NavigateCondition(0x4667), BaseLibNet2020.GroupConverter.NavigateCondition(BaseLibNet2020.PartitionType.NavigateCondition(0x468E)));
                this.mMonths = new LocalizedStrings.StringItem(monthsTexts);
                Dictionary<string, string> daysTexts = new Dictionary<string, string>();
                BaseLibNet2020.FormManager.NavigateCondition(daysTexts, BaseLibNet2020.PartitionType.NavigateCondition(0x4651), BaseLibNet2020.GroupConverter.NavigateCondition(BaseLibNet2020.PartitionType.NavigateCondition(0x469F)));
                BaseLibNet2020.FormManager.NavigateCondition(daysTexts, BaseLibNet2020.PartitionType.NavigateCondition(0x4667), BaseLibNet2020.GroupConverter.NavigateCondition(BaseLibNet2020.PartitionType.NavigateCondition(0x46B0)));
                this.mDays = new LocalizedStrings.StringItem(daysTexts);
                Dictionary<string, string> hoursTexts = new Dictionary<string, string>();
                BaseLibNet2020.FormManager.NavigateCondition(hoursTexts, BaseLibNet2020.PartitionType.NavigateCondition(0x4651), BaseLibNet2020.GroupConverter.NavigateCondition(BaseLibNet2020.PartitionType.NavigateCondition(0x46C1)));
                BaseLibNet2020.FormManager.NavigateCondition(hoursTexts, BaseLibNet2020.PartitionType.NavigateCondition(0x4667), BaseLibNet2020.GroupConverter.NavigateCondition(BaseLibNet2020.PartitionType.NavigateCondition(0x46D2)));
                this.mHours = new LocalizedStrings.StringItem(hoursTexts);
                Dictionary<string, string> minutesTexts = new Dictionary<string, string>();
                BaseLibNet2020.FormManager.NavigateCondition(minutesTexts, BaseLibNet2020.PartitionType.NavigateCondition(0x4651), BaseLibNet2020.GroupConverter.NavigateCondition(BaseLibNet2020.PartitionType.NavigateCondition(0x46DB)));
                BaseLibNet2020.FormManager.NavigateCondition(minutesTexts, BaseLibNet2020.PartitionType.NavigateCondition(0x4667), BaseLibNet2020.GroupConverter.NavigateCondition(BaseLibNet2020.PartitionType.NavigateCondition(0x46F4)));
                this.mMinutes = new LocalizedStrings.StringItem(minutesTexts);
                Dictionary<string, string> secondsTexts = new Dictionary<string, string>();
                BaseLibNet2020.FormManager.NavigateCondition(secondsTexts, BaseLibNet2020.PartitionType.NavigateCondition(0x4651), BaseLibNet2020.GroupConverter.NavigateCondition(BaseLibNet2020.PartitionType.NavigateCondition(0x4705)));
                BaseLibNet2020.FormManager.NavigateCondition(secondsTexts, BaseLibNet2020.PartitionType.NavigateCondition(0x4667), BaseLibNet2020.GroupConverter.NavigateCondition(BaseLibNet2020.PartitionType.NavigateCondition(0x471E)));
                this.mSeconds = new LocalizedStrings.StringItem(secondsTexts);
                Dictionary<string, string> cancelTexts = new Dictionary<string, string>();
                BaseLibNet2020.FormManager.NavigateCondition(cancelTexts, BaseLibNet2020.PartitionType.NavigateCondition(0x4651), BaseLibNet2020.GroupConverter.NavigateCondition(BaseLibNet2020.PartitionType.NavigateCondition(0x4737)));
                BaseLibNet2020.FormManager.NavigateCondition(cancelTexts, BaseLibNet2020.PartitionType.NavigateCondition(0x4667), BaseLibNet2020.GroupConverter.NavigateCondition(BaseLibNet2020.PartitionType.NavigateCondition(0x4748)));
                this.mCancel = new LocalizedStrings.StringItem(cancelTexts);
                Dictionary<string, string> yesTexts = new Dictionary<string, string>();
                BaseLibNet2020.FormManager.NavigateCondition(yesTexts, BaseLibNet2020.PartitionType.NavigateCondition(0x4651), BaseLibNet2020.GroupConverter.NavigateCondition(BaseLibNet2020.PartitionType.NavigateCondition(0x4761)));
                BaseLibNet2020.FormManager.NavigateCondition(yesTexts, BaseLibNet2020.PartitionType.NavigateCondition(0x4667), BaseLibNet2020.GroupConverter.NavigateCondition(BaseLibNet2020.PartitionType.NavigateCondition(0x476A)));
                this.mYes = new LocalizedStrings.StringItem(yesTexts);
                // The No block follows the same pattern, except for the number used in its second
                // call.
                Dictionary<string, string> noTexts = new Dictionary<string, string>();
                BaseLibNet2020.FormManager.NavigateCondition(noTexts, BaseLibNet2020.PartitionType.NavigateCondition(0x4651), BaseLibNet2020.GroupConverter.NavigateCondition(BaseLibNet2020.PartitionType.NavigateCondition(0x4773)));
                // Here the third argument uses 0x4773, the same inner number as the first call
                // above, so both calls receive a value derived from one number and differ only in
                // their second argument.
                BaseLibNet2020.FormManager.NavigateCondition(noTexts, BaseLibNet2020.PartitionType.NavigateCondition(0x4667), BaseLibNet2020.GroupConverter.NavigateCondition(BaseLibNet2020.PartitionType.NavigateCondition(0x4773)));
                // mNo is still built from the dictionary only after both calls, as in every other
                // block.
                this.mNo = new LocalizedStrings.StringItem(noTexts);
                // The remaining blocks, from ErrorGlobal to Warning, keep the same shape; only the
                // item-specific inner numbers differ.
                Dictionary<string, string> errorGlobalTexts = new Dictionary<string, string>();
                BaseLibNet2020.FormManager.NavigateCondition(errorGlobalTexts, BaseLibNet2020.PartitionType.NavigateCondition(0x4651), BaseLibNet2020.GroupConverter.NavigateCondition(BaseLibNet2020.PartitionType.NavigateCondition(0x477C)));
                BaseLibNet2020.FormManager.NavigateCondition(errorGlobalTexts, BaseLibNet2020.PartitionType.NavigateCondition(0x4667), BaseLibNet2020.GroupConverter.NavigateCondition(BaseLibNet2020.PartitionType.NavigateCondition(0x4836)));
                this.mErrorGlobal = new LocalizedStrings.StringItem(errorGlobalTexts);
                Dictionary<string, string> errorNoScriptTexts = new Dictionary<string, string>();
                BaseLibNet2020.FormManager.NavigateCondition(errorNoScriptTexts, BaseLibNet2020.PartitionType.NavigateCondition(0x4651), BaseLibNet2020.GroupConverter.NavigateCondition(BaseLibNet2020.PartitionType.NavigateCondition(0x4908)));
                BaseLibNet2020.FormManager.NavigateCondition(errorNoScriptTexts, BaseLibNet2020.PartitionType.NavigateCondition(0x4667), BaseLibNet2020.GroupConverter.NavigateCondition(BaseLibNet2020.PartitionType.NavigateCondition(0x499A)));
                this.mErrorNoScript = new LocalizedStrings.StringItem(errorNoScriptTexts);
                Dictionary<string, string> errorTexts = new Dictionary<string, string>();
                BaseLibNet2020.FormManager.NavigateCondition(errorTexts, BaseLibNet2020.PartitionType.NavigateCondition(0x4651), BaseLibNet2020.GroupConverter.NavigateCondition(BaseLibNet2020.PartitionType.NavigateCondition(0x4A4C)));
                BaseLibNet2020.FormManager.NavigateCondition(errorTexts, BaseLibNet2020.PartitionType.NavigateCondition(0x4667), BaseLibNet2020.GroupConverter.NavigateCondition(BaseLibNet2020.PartitionType.NavigateCondition(0x4A5D)));
                this.mError = new LocalizedStrings.StringItem(errorTexts);
                Dictionary<string, string> todayTexts = new Dictionary<string, string>();
                BaseLibNet2020.FormManager.NavigateCondition(todayTexts, BaseLibNet2020.PartitionType.NavigateCondition(0x4651), BaseLibNet2020.GroupConverter.NavigateCondition(BaseLibNet2020.PartitionType.NavigateCondition(0x4A6E)));
                BaseLibNet2020.FormManager.NavigateCondition(todayTexts, BaseLibNet2020.PartitionType.NavigateCondition(0x4667), BaseLibNet2020.GroupConverter.NavigateCondition(BaseLibNet2020.PartitionType.NavigateCondition(0x4A7F)));
                this.mToday = new LocalizedStrings.StringItem(todayTexts);
                Dictionary<string, string> cookieConfirmTexts = new Dictionary<string, string>();
                BaseLibNet2020.FormManager.NavigateCondition(cookieConfirmTexts, BaseLibNet2020.PartitionType.NavigateCondition(0x4651), BaseLibNet2020.GroupConverter.NavigateCondition(BaseLibNet2020.PartitionType.NavigateCondition(0x4A90)));
                BaseLibNet2020.FormManager.NavigateCondition(cookieConfirmTexts, BaseLibNet2020.PartitionType.NavigateCondition(0x4667), BaseLibNet2020.GroupConverter.NavigateCondition(BaseLibNet2020.PartitionType.NavigateCondition(0x4C0A)));
                this.mCookieConfirm = new LocalizedStrings.StringItem(cookieConfirmTexts);
                Dictionary<string, string> sessionExpiredTexts = new Dictionary<string, string>();
                BaseLibNet2020.FormManager.NavigateCondition(sessionExpiredTexts, BaseLibNet2020.PartitionType.NavigateCondition(0x4651), BaseLibNet2020.GroupConverter.NavigateCondition(BaseLibNet2020.PartitionType.NavigateCondition(0x4D64)));
                BaseLibNet2020.FormManager.NavigateCondition(sessionExpiredTexts, BaseLibNet2020.PartitionType.NavigateCondition(0x4667), BaseLibNet2020.GroupConverter.NavigateCondition(BaseLibNet2020.PartitionType.NavigateCondition(0x4DCD)));
                // As with each block, a failure inside any of these static calls stops the
                // constructor here, leaving the later fields unassigned and making the enclosing
                // LanguageClass construction throw.
                this.mSessionExpired = new LocalizedStrings.StringItem(sessionExpiredTexts);
                Dictionary<string, string> warningTexts = new Dictionary<string, string>();
                BaseLibNet2020.FormManager.NavigateCondition(warningTexts, BaseLibNet2020.PartitionType.NavigateCondition(0x4651), BaseLibNet2020.GroupConverter.NavigateCondition(BaseLibNet2020.PartitionType.NavigateCondition(0x4E36)));
                BaseLibNet2020.FormManager.NavigateCondition(warningTexts, BaseLibNet2020.PartitionType.NavigateCondition(0x4667), BaseLibNet2020.GroupConverter.NavigateCondition(BaseLibNet2020.PartitionType.NavigateCondition(0x4E4F)));
                // After this last assignment all sixteen fields hold a StringItem, and every
                // getter above can be called.
                this.mWarning = new LocalizedStrings.StringItem(warningTexts);
            }

            #endregion
        }

        /// <summary>
        /// Stringhe relative alle utilità dei form
        /// </summary>
        public class FormUtiClass
        {
            #region ===== Privates members =====

            /// <summary>
            /// These three fields are assigned only by the FormUtiClass constructor and read only
            /// by the three getters below.
            /// </summary>
            private LocalizedStrings.StringItem mImageFileFormat;
            private LocalizedStrings.StringItem mImageFileAll;
            private LocalizedStrings.StringItem mFileAll;

            #endregion

            #region ===== Publics function (in-partitions) =====

            /// <summary>
            /// Formato file immagine
            /// </summary>
            public string ImageFileFormat
            {
                // Get-only, like every property in this file; the backing StringItem cannot be
                // swapped from outside.
                get
                {
                    // Each read calls MethodSerializer.NavigateCondition again with
                    // mImageFileFormat, and nothing is cached here.
                    return BaseLibNet2020.MethodSerializer.NavigateCondition(this.mImageFileFormat);
                }
            }

            /// <summary>
            /// Tutte le immagini
            /// </summary>
            public string ImageFileAll
            {
                get
                {
                    // Same delegation as ImageFileFormat, using mImageFileAll.
                    return BaseLibNet2020.MethodSerializer.NavigateCondition(this.mImageFileAll);
                }
            }

            /// <summary>
            /// Tutti i file
            /// </summary>
            public string FileAll
            {
                get
                {
                    // Same delegation, using mFileAll.
                    return BaseLibNet2020.MethodSerializer.NavigateCondition(this.mFileAll);
                }
            }
            #endregion

            #region ===== Constructors =====

            /// <summary>
            /// Builds the three form-utility StringItems with the same four-step pattern as
            /// GeneralClass: a fresh dictionary, a first call with the 0x4651-based second
            /// argument, a second call with the 0x4667-based one, then the StringItem constructor.
            /// </summary>
            public FormUtiClass()
            {
                // A separate dictionary per item keeps these StringItems from sharing a dictionary
                // instance.
                Dictionary<string, string> imageFileFormatTexts = new Dictionary<string, string>();
                // The third argument is GroupConverter.NavigateCondition applied to
                // PartitionType.NavigateCondition of an item-specific number, exactly as in
                // GeneralClass.
                BaseLibNet2020.FormManager.NavigateCondition(imageFileFormatTexts, BaseLibNet2020.PartitionType.NavigateCondition(0x4651), BaseLibNet2020.GroupConverter.NavigateCondition(BaseLibNet2020.PartitionType.NavigateCondition(0x4E70)));
                BaseLibNet2020.FormManager.NavigateCondition(imageFileFormatTexts, BaseLibNet2020.PartitionType.NavigateCondition(0x4667), BaseLibNet2020.GroupConverter.NavigateCondition(BaseLibNet2020.PartitionType.NavigateCondition(0x4E89)));
                // Created only after both calls with the dictionary have been made.
                this.mImageFileFormat = new LocalizedStrings.StringItem(imageFileFormatTexts);
                Dictionary<string, string> imageFileAllTexts = new Dictionary<string, string>();
                BaseLibNet2020.FormManager.NavigateCondition(imageFileAllTexts, BaseLibNet2020.PartitionType.NavigateCondition(0x4651), BaseLibNet2020.GroupConverter.NavigateCondition(BaseLibNet2020.PartitionType.NavigateCondition(0x4EA2)));
                BaseLibNet2020.FormManager.NavigateCondition(imageFileAllTexts, BaseLibNet2020.PartitionType.NavigateCondition(0x4667), BaseLibNet2020.GroupConverter.NavigateCondition(BaseLibNet2020.PartitionType.NavigateCondition(0x4ECB)));
                // mImageFileAll gets its own dictionary, distinct from the one used for
                // mImageFileFormat.
                this.mImageFileAll = new LocalizedStrings.StringItem(imageFileAllTexts);
                Dictionary<string, string> fileAllTexts = new Dictionary<string, string>();
                BaseLibNet2020.FormManager.NavigateCondition(fileAllTexts, BaseLibNet2020.PartitionType.NavigateCondition(0x4651), BaseLibNet2020.GroupConverter.NavigateCondition(BaseLibNet2020.PartitionType.NavigateCondition(0x4F04)));
                BaseLibNet2020.FormManager.NavigateCondition(fileAllTexts, BaseLibNet2020.PartitionType.NavigateCondition(0x4667), BaseLibNet2020.GroupConverter.NavigateCondition(BaseLibNet2020.PartitionType.NavigateCondition(0x4F2D)));
                // After this line all three fields are set, so the getters never see an unassigned
                // field.
                this.mFileAll = new LocalizedStrings.StringItem(fileAllTexts);
            }

            #endregion
        }

        /// <summary>
        /// Stringhe relative ai testi usati da math
        /// </summary>
        public class MathClass
        {
            #region ===== Privates members =====

            /// <summary>
            /// Assigned only in the MathClass constructor and read only by the two getters below.
            /// </summary>
            private LocalizedStrings.StringItem mErrorDeriveAnEquation;
            private LocalizedStrings.StringItem mErrorUnableToDeriveComplexExponents;

            #endregion

            #region ===== Publics function (in-partitions) =====

            /// <summary>
            /// Errore deriva un'equazione non compatibile
            /// </summary>
            public string ErrorDeriveAnEquation
            {
                // Get-only; the text is resolved at read time, not stored as a string.
                get
                {
                    // Each read calls MethodSerializer.NavigateCondition with
                    // mErrorDeriveAnEquation again; nothing is cached here.
                    return BaseLibNet2020.MethodSerializer.NavigateCondition(this.mErrorDeriveAnEquation);
                }
            }

            /// <summary>
            /// Errore non è possibile derivare esponenti complessi
            /// </summary>
            public string ErrorUnableToDeriveComplexExponents
            {
                get
                {
                    // Same delegation as ErrorDeriveAnEquation, using
                    // mErrorUnableToDeriveComplexExponents.
                    return BaseLibNet2020.MethodSerializer.NavigateCondition(this.mErrorUnableToDeriveComplexExponents);
                }
            }
            #endregion

            #region ===== Constructors =====

            /// <summary>
            /// Builds the two math StringItems with the same four steps as the other nested
            /// constructors, so a change to that pattern has to be made in all three constructors.
            /// </summary>
            public MathClass()
            {
                // Fresh dictionary for the first math item; it is passed to both calls and then to
                // the StringItem constructor.
                Dictionary<string, string> deriveEquationTexts = new Dictionary<string, string>();
                // The first call again uses the 0x4651-based second argument; only the inner
                // number of the third argument is specific to this item.
                BaseLibNet2020.FormManager.NavigateCondition(deriveEquationTexts, BaseLibNet2020.PartitionType.NavigateCondition(0x4651), BaseLibNet2020.GroupConverter.NavigateCondition(BaseLibNet2020.PartitionType.NavigateCondition(0x4F5E)));
                BaseLibNet2020.FormManager.NavigateCondition(deriveEquationTexts, BaseLibNet2020.PartitionType.NavigateCondition(0x4667), BaseLibNet2020.GroupConverter.NavigateCondition(BaseLibNet2020.PartitionType.NavigateCondition(0x4FA7)));
                // Constructed after both calls, keeping the same order as every other block.
                this.mErrorDeriveAnEquation = new LocalizedStrings.StringItem(deriveEquationTexts);
                // The second math item gets its own dictionary and does not reuse
                // deriveEquationTexts.
                Dictionary<string, string> complexExponentsTexts = new Dictionary<string, string>();
                BaseLibNet2020.FormManager.NavigateCondition(complexExponentsTexts, BaseLibNet2020.PartitionType.NavigateCondition(0x4651), BaseLibNet2020.GroupConverter.NavigateCondition(BaseLibNet2020.PartitionType.NavigateCondition(0x5000)));
                BaseLibNet2020.FormManager.NavigateCondition(complexExponentsTexts, BaseLibNet2020.PartitionType.NavigateCondition(0x4667), BaseLibNet2020.GroupConverter.NavigateCondition(BaseLibNet2020.PartitionType.NavigateCondition(0x509A)));
                // Last assignment in the file; once it runs, both math fields are set, and
                // LanguageClass construction can complete.
                this.mErrorUnableToDeriveComplexExponents = new LocalizedStrings.StringItem(complexExponentsTexts);
            }

            #endregion
        }

        #endregion

    }

}
