/*
 * Builds the time-unit labels, each held as a LocalizedStrings.StringItem over a dictionary keyed
 * by culture name, with en-US and ja-JP entries. Every text value goes through
 * StringUti.DecodeBase64 when its field is initialized, and each public property returns its
 * item's ToString() on every read.
 */
using System.Resources;
using System.Collections.Generic;

namespace TeltaZo.Resources
{
	public class LanguageClassCommon {
		/// <summary>
		/// Created along with the instance, so each LanguageClassCommon carries its own
		/// GeneralClass.
		/// </summary>
		public GeneralClass General = new GeneralClass();
		
		public class GeneralClass {
			/// <summary>
			/// Built once per GeneralClass instance; a new culture needs a key added to each of the
			/// six dictionaries.
			/// </summary>
			private LocalizedStrings.StringItem mYears = new LocalizedStrings.StringItem(new Dictionary<string, string>() {
				{"en-US", StringUti.DecodeBase64(@"Years")}, 
				{"ja-JP", StringUti.DecodeBase64(@"年")} 
			} );
			public string Years {
				get { return mYears.ToString(); }
			}
			
			private LocalizedStrings.StringItem mMonths = new LocalizedStrings.StringItem(new Dictionary<string, string>() {
				{"en-US", StringUti.DecodeBase64(@"Months")}, 
				{"ja-JP", StringUti.DecodeBase64(@"ヶ月")} 
			} );
			public string Months {
				get { return mMonths.ToString(); }
			}
			
			private LocalizedStrings.StringItem mDays = new LocalizedStrings.StringItem(new Dictionary<string, string>() {
				{"en-US", StringUti.DecodeBase64(@"Days")}, 
				{"ja-JP", StringUti.DecodeBase64(@"日")} 
			} );
			public string Days {
				get { return mDays.ToString(); }
			}
			
			private LocalizedStrings.StringItem mHours = new LocalizedStrings.StringItem(new Dictionary<string, string>() {
				{"en-US", StringUti.DecodeBase64(@"Hours")}, 
				{"ja-JP", StringUti.DecodeBase64(@"時間")} 
			} );
			public string Hours {
				get { return mHours.ToString(); }
			}
			
			private LocalizedStrings.StringItem mMinutes = new LocalizedStrings.StringItem(new Dictionary<string, string>() {
				{"en-US", StringUti.DecodeBase64(@"Minutes")}, 
				{"ja-JP", StringUti.DecodeBase64(@"分")} 
			} );
			public string Minutes {
				get { return mMinutes.ToString(); }
			}
			
			private LocalizedStrings.StringItem mSeconds = new LocalizedStrings.StringItem(new Dictionary<string, string>() {
				{"en-US", StringUti.DecodeBase64(@"Seconds")}, 
				{"ja-JP", StringUti.DecodeBase64(@"秒")} 
			} );
			/// <summary>
			/// Like the other five getters it has no setter, so the source dictionary is fixed at
			/// construction.
			/// </summary>
			public string Seconds {
				get { return mSeconds.ToString(); }
			}
		}
	}
}
