using System;
using System.Collections.Generic;

namespace ImageGear.Formats.XMP
{
	/// <summary>
	/// Represents XMP alternative language text.
	/// </summary>
	public class ImGearXMPLangAlt
	{
		/// <summary>
		/// Internal list of language strings
		/// </summary>
        private List<QualifiedString> mQualifiedStrings;


		/// <summary>
		/// Constructor
		/// </summary>
		public ImGearXMPLangAlt()
		{
			// The list starts empty, so every language getter returns null until a value for that
			// qualifier has been set.
			this.mQualifiedStrings = new List<QualifiedString>();
		}


		/// <summary>
		/// This constructor is for deserialization.
		/// </summary>
		/// <param name="qualifiedStrings">List ofstrings that have qualifiers.</param>
		internal ImGearXMPLangAlt(QualifiedString[] qualifiedStrings)
		{
			// The entries are copied one by one, so later changes to the caller's array do not
			// reach this object. A null array fails at the Length read.
			this.mQualifiedStrings = new List<QualifiedString>();

            for (int i = 0; i < qualifiedStrings.Length; i++)
			{
				// QualifiedString copies each string with string.Copy, so a null Value or
				// Qualifier throws here.
				this.mQualifiedStrings.Add(new QualifiedString(qualifiedStrings[i].Value, 
					qualifiedStrings[i].Qualifier));
			}
		}


        /// <summary>
		/// This internal method serializes current object.
		/// </summary>
		/// <returns>Array of all strings and its qualifiers.</returns>
		internal QualifiedString[] Serialize()
		{
            // This returns fresh copies, so callers cannot change the internal list through the
            // result. The order is insertion order, and re-setting a language moves it to the end.
            QualifiedString[] arrayStrings = new QualifiedString[this.mQualifiedStrings.Count];
			
            for (int i = 0; i < this.mQualifiedStrings.Count; i++)
			{
                // The ref local writes straight into the array slot, so no extra struct copy is
                // made.
                ref QualifiedString comparisonMetadataArray = ref arrayStrings[i];
				comparisonMetadataArray = new QualifiedString(this.mQualifiedStrings[i].Value,
					this.mQualifiedStrings[i].Qualifier);
			}

			return arrayStrings;
		}


		/// <summary>
		/// Gets string for specified language.
		/// </summary>
		/// <param name="indentifier">Language identifier</param>
		/// <returns>String pointed by identifier.</returns>
		private string GetQualifiedString(string indentifier)
		{
            string metadataValue = null;

            // This is a linear search that takes the first match. The == comparison is ordinal and
            // case-sensitive, so "EN-US" does not match "en-us".
            for (int i = 0; i < this.mQualifiedStrings.Count; i++)
			{
				if (this.mQualifiedStrings[i].Qualifier == indentifier)
				{
					metadataValue = this.mQualifiedStrings[i].Value;
					// The search stops at the first hit. If deserialized input held duplicate
					// qualifiers, only the earliest one is visible.
					break;
				}
			}

            // Returns null when no entry carries the qualifier.
            return metadataValue;
        }


		/// <summary>
		/// Sets string for specified language.
		/// </summary>
		/// <param name="indentifier">Language identifier</param>
		/// <param name="value">String to set.</param>
		private void SetQualifiedString(string indentifier, string  value)
		{
            // Only the first entry with the qualifier is removed. A duplicate loaded through the
            // constructor then becomes the one the getter sees.
            for (int i = 0; i < this.mQualifiedStrings.Count; i++)
			{
				if (this.mQualifiedStrings[i].Qualifier == indentifier)
				{
					this.mQualifiedStrings.RemoveAt(i);
                    break;
				}
			}	

            // Assigning null only removes the entry, which is how a language is cleared.
            if (value != null)
            {
                // The new entry goes at the end, so it changes the serialized order even when it
                // replaces an existing value.
                this.mQualifiedStrings.Add(new QualifiedString(value, indentifier));
            }
		}



		/// <summary>
		/// Gets/sets default language.
		/// </summary>
		public string Default
		{
			get
			{
                // "x-default" is the XMP qualifier for the default item of a language alternative.
                return this.GetQualifiedString("x-default");
			}
			set
			{
                // Setting Default to null removes the default entry, like any other language.
                this.SetQualifiedString("x-default", value);
			}
		}


		/// <summary>
		/// Gets/sets string in Afrikaans.
		/// </summary>
		public string Afrikaans
		{
			get
			{
                return this.GetQualifiedString("af");
			}
			set
			{
                this.SetQualifiedString("af", value);
			}
		}


		/// <summary>
		/// Gets/sets string in Albanian.
		/// </summary>
		public string Albanian
		{
			get
			{
                return this.GetQualifiedString("sq");
			}
			set
			{
                this.SetQualifiedString("sq", value);
			}
		}


		/// <summary>
		/// Gets/sets string in Arabic (U.A.E.).
		/// </summary>
		public string ArabicUnitedArabEmirates
		{
			get
			{
                return this.GetQualifiedString("ar-ae");
			}
			set
			{
                this.SetQualifiedString("ar-ae", value);
			}
		}


		/// <summary>
		/// Gets/sets string in Arabic (Bahrain).
		/// </summary>
		public string ArabicBahrain
		{
			get
			{
                return this.GetQualifiedString("ar-bh");
			}
			set
			{
                this.SetQualifiedString("ar-bh", value);
			}
		}


		/// <summary>
		/// Gets/sets string in Arabic (Algeria).
		/// </summary>
		public string ArabicAlgeria
		{
			get
			{
                return this.GetQualifiedString("ar-dz");
			}
			set
			{
                this.SetQualifiedString("ar-dz", value);
			}
		}


		/// <summary>
		/// Gets/sets string in Arabic (Egypt).
		/// </summary>
		public string ArabicEgypt
		{
			get
			{
                return this.GetQualifiedString("ar-eg");
			}
			set
			{
                this.SetQualifiedString("ar-eg", value);
			}
		}


		/// <summary>
		/// Gets/sets string in Arabic (Iraq).
		/// </summary>
		public string ArabicIraq
		{
			get
			{
                return this.GetQualifiedString("ar-iq");
			}
			set
			{
                this.SetQualifiedString("ar-iq", value);
			}
		}


		/// <summary>
		/// Gets/sets string in Arabic (Jordan).
		/// </summary>
		public string ArabicJordan
		{
			get
			{
                return this.GetQualifiedString("ar-jo");
			}
			set
			{
                this.SetQualifiedString("ar-jo", value);
			}
		}


		/// <summary>
		/// Gets/sets string in Arabic (Kuwait).
		/// </summary>
		public string ArabicKuwait
		{
			get
			{
                return this.GetQualifiedString("ar-kw");
			}
			set
			{
                this.SetQualifiedString("ar-kw", value);
			}
		}


		/// <summary>
		/// Gets/sets string in Arabic (Lebanon).
		/// </summary>
		public string ArabicLebanon
		{
			get
			{
                return this.GetQualifiedString("ar-lb");
			}
			set
			{
                this.SetQualifiedString("ar-lb", value);
			}
		}


		/// <summary>
		/// Gets/sets string in Arabic (Libya).
		/// </summary>
		public string ArabicLibya
		{
			get
			{
                return this.GetQualifiedString("ar-ly");
			}
			set
			{
                this.SetQualifiedString("ar-ly", value);
			}
		}


		/// <summary>
		/// Gets/sets string in Arabic (Morocco).
		/// </summary>
		public string ArabicMorocco
		{
			get
			{
                return this.GetQualifiedString("ar-ma");
			}
			set
			{
                this.SetQualifiedString("ar-ma", value);
			}
		}


		/// <summary>
		/// Gets/sets string in Arabic (Oman).
		/// </summary>
		public string ArabicOman
		{
			get
			{
                return this.GetQualifiedString("ar-om");
			}
			set
			{
                this.SetQualifiedString("ar-om", value);
			}
		}


		/// <summary>
		/// Gets/sets string in Arabic (Qatar).
		/// </summary>
		public string ArabicQatar
		{
			get
			{
                return this.GetQualifiedString("ar-qa");
			}
			set
			{
                this.SetQualifiedString("ar-qa", value);
			}
		}


		/// <summary>
		/// Gets/sets string in Arabic (Saudi Arabia).
		/// </summary>
		public string ArabicSaudiArabia
		{
			get
			{
                return this.GetQualifiedString("ar-sa");
			}
			set
			{
                this.SetQualifiedString("ar-sa", value);
			}
		}


		/// <summary>
		/// Gets/sets string in Arabic (Syria).
		/// </summary>
		public string ArabicSyria
		{
			get
			{
                return this.GetQualifiedString("ar-sy");
			}
			set
			{
                this.SetQualifiedString("ar-sy", value);
			}
		}

		/// <summary>
		/// Gets/sets string in Arabic (Tunisia).
		/// </summary>
		public string ArabicTunisia
		{
			get
			{
                return this.GetQualifiedString("ar-tn");
			}
			set
			{
                this.SetQualifiedString("ar-tn", value);
			}
		}



		/// <summary>
		/// Gets/sets string in Arabic (Yemen).
		/// </summary>
		public string ArabicYemen
		{
			get
			{
                return this.GetQualifiedString("ar-ye");
			}
			set
			{
                this.SetQualifiedString("ar-ye", value);
			}
		}


		/// <summary>
		/// Gets/sets string in Armenian.
		/// </summary>
		public string Armenian
		{
			get
			{
                return this.GetQualifiedString("hy");
			}
			set
			{
                this.SetQualifiedString("hy", value);
			}
		}


		/// <summary>
		/// Gets/sets string in Azeri (Latin).
		/// </summary>
		public string AzeriLatin
		{
			get
			{
                return this.GetQualifiedString("az-az");
			}
			set
			{
                this.SetQualifiedString("az-az", value);
			}
		}


		/// <summary>
		/// Gets/sets string in Azeri (Cyrillic).
		/// </summary>
		public string AzeriCyrillic
		{
			get
			{
                return this.GetQualifiedString("az-cyrl-az");
			}
			set
			{
                this.SetQualifiedString("az-cyrl-az", value);
			}
		}


		/// <summary>
		/// Gets/sets string in Basque.
		/// </summary>
		public string Basque
		{
			get
			{
                return this.GetQualifiedString("eu");
			}
			set
			{
                this.SetQualifiedString("eu", value);
			}
		}


		/// <summary>
		/// Gets/sets string in Belarusian.
		/// </summary>
		public string Belarusian
		{
			get
			{
                return this.GetQualifiedString("be");
			}
			set
			{
                this.SetQualifiedString("be", value);
			}
		}


		/// <summary>
		/// Gets/sets string in Bulgarian.
		/// </summary>
		public string Bulgarian
		{
			get
			{
                return this.GetQualifiedString("bg");
			}
			set
			{
                this.SetQualifiedString("bg", value);
			}
		}


		/// <summary>
		/// Gets/sets string in Catalan.
		/// </summary>
		public string Catalan
		{
			get
			{
                return this.GetQualifiedString("ca");
			}
			set
			{
                this.SetQualifiedString("ca", value);
			}
		}


		/// <summary>
		/// Gets/sets string in Chinese (China).
		/// </summary>
		public string ChineseChina
		{
			get
			{
                return this.GetQualifiedString("zh-cn");
			}
			set
			{
                this.SetQualifiedString("zh-cn", value);
			}
		}


		/// <summary>
		/// Gets/sets string in Chinese (Hong Kong SAR).
		/// </summary>
		public string ChineseHongKongSAR
		{
			get
			{
                return this.GetQualifiedString("zh-hk");
			}
			set
			{
                this.SetQualifiedString("zh-hk", value);
			}
		}


		/// <summary>
		/// Gets/sets string in Chinese (Macau SAR).
		/// </summary>
		public string ChineseMacauSAR
		{
			get
			{
                return this.GetQualifiedString("zh-mo");
			}
			set
			{
                this.SetQualifiedString("zh-mo", value);
			}
		}


		/// <summary>
		/// Gets/sets string in Chinese (Singapore).
		/// </summary>
		public string ChineseSingapore
		{
			get
			{
                return this.GetQualifiedString("zh-sg");
			}
			set
			{
                this.SetQualifiedString("zh-sg", value);
			}
		}


		/// <summary>
		/// Gets/sets string in Chinese (Taiwan).
		/// </summary>
		public string ChineseTaiwan
		{
			get
			{
                return this.GetQualifiedString("zh-tw");
			}
			set
			{
                this.SetQualifiedString("zh-tw", value);
			}
		}


		/// <summary>
		/// Gets/sets string in Croatian.
		/// </summary>
		public string Croatian
		{
			get
			{
                return this.GetQualifiedString("hr");
			}
			set
			{
                this.SetQualifiedString("hr", value);
			}
		}


		/// <summary>
		/// Gets/sets string in Czech.
		/// </summary>
		public string Czech
		{
			get
			{
                return this.GetQualifiedString("cs");
			}
			set
			{
                this.SetQualifiedString("cs", value);
			}
		}


		/// <summary>
		/// Gets/sets string in Danish.
		/// </summary>
		public string Danish
		{
			get
			{
                return this.GetQualifiedString("da");
			}
			set
			{
                this.SetQualifiedString("da", value);
			}
		}


		/// <summary>
		/// Gets/sets string in Dutch (Netherlands).
		/// </summary>
		public string DutchNetherlands
		{
			get
			{
                return this.GetQualifiedString("nl-nl");
			}
			set
			{
                this.SetQualifiedString("nl-nl", value);
			}
		}


		/// <summary>
		/// Gets/sets string in Dutch (Belgium).
		/// </summary>
		public string DutchBelgium
		{
			get
			{
                return this.GetQualifiedString("nl-be");
			}
			set
			{
                this.SetQualifiedString("nl-be", value);
			}
		}


		/// <summary>
		/// Gets/sets string in English (Australia).
		/// </summary>
		public string EnglishAustralia
		{
			get
			{
                return this.GetQualifiedString("en-au");
			}
			set
			{
                this.SetQualifiedString("en-au", value);
			}
		}


		/// <summary>
		/// Gets/sets string in English (Belize).
		/// </summary>
		public string EnglishBelize
		{
			get
			{
                return this.GetQualifiedString("en-bz");
			}
			set
			{
                this.SetQualifiedString("en-bz", value);
			}
		}


		/// <summary>
		/// Gets/sets string in English (Canada).
		/// </summary>
		public string EnglishCanada
		{
			get
			{
                return this.GetQualifiedString("en-ca");
			}
			set
			{
                this.SetQualifiedString("en-ca", value);
			}
		}


		/// <summary>
		/// Gets/sets string in English (Caribbean).
		/// </summary>
		public string EnglishCaribbean
		{
			get
			{
                return this.GetQualifiedString("en-cb");
			}
			set
			{
                this.SetQualifiedString("en-cb", value);
			}
		}


		/// <summary>
		/// Gets/sets string in English (Ireland).
		/// </summary>
		public string EnglishIreland
		{
			get
			{
                return this.GetQualifiedString("en-ie");
			}
			set
			{
                this.SetQualifiedString("en-ie", value);
			}
		}


		/// <summary>
		/// Gets/sets string in English (Jamaica).
		/// </summary>
		public string EnglishJamaica
		{
			get
			{
                return this.GetQualifiedString("en-jm");
			}
			set
			{
                this.SetQualifiedString("en-jm", value);
			}
		}


		/// <summary>
		/// Gets/sets string in English (New Zealand).
		/// </summary>
		public string EnglishNewZealand
		{
			get
			{
                return this.GetQualifiedString("en-nz");
			}
			set
			{
                this.SetQualifiedString("en-nz", value);
			}
		}


		/// <summary>
		/// Gets/sets string in English (Phillippines).
		/// </summary>
		public string EnglishPhillippines
		{
			get
			{
                return this.GetQualifiedString("en-ph");
			}
			set
			{
                this.SetQualifiedString("en-ph", value);
			}
		}


		/// <summary>
		/// Gets/sets string in English (South Africa).
		/// </summary>
		public string EnglishSouthAfrica
		{
			get
			{
                return this.GetQualifiedString("en-za");
			}
			set
			{
                this.SetQualifiedString("en-za", value);
			}
		}


		/// <summary>
		/// Gets/sets string in English (Trinidad).
		/// </summary>
		public string EnglishTrinidad
		{
			get
			{
                return this.GetQualifiedString("en-tt");
			}
			set
			{
                this.SetQualifiedString("en-tt", value);
			}
		}


		/// <summary>
		/// Gets/sets string in English (U.K.).
		/// </summary>
		public string EnglishUnitedKingdom
		{
			get
			{
                return this.GetQualifiedString("en-gb");
			}
			set
			{
                this.SetQualifiedString("en-gb", value);
			}
		}


		/// <summary>
		/// Gets/sets string in English (U.S.).
		/// </summary>
		public string EnglishUnitedStates
		{
			get
			{
                return this.GetQualifiedString("en-us");
			}
			set
			{
                this.SetQualifiedString("en-us", value);
			}
		}


		/// <summary>
		/// Gets/sets string in Estonian.
		/// </summary>
		public string Estonian
		{
			get
			{
                return this.GetQualifiedString("et");
			}
			set
			{
                this.SetQualifiedString("et", value);
			}
		}


		/// <summary>
		/// Gets/sets string in Farsi.
		/// </summary>
		public string Farsi
		{
			get
			{
                return this.GetQualifiedString("fa");
			}
			set
			{
                this.SetQualifiedString("fa", value);
			}
		}


		/// <summary>
		/// Gets/sets string in Finnish.
		/// </summary>
		public string Finnish
		{
			get
			{
                return this.GetQualifiedString("fi");
			}
			set
			{
                this.SetQualifiedString("fi", value);
			}
		}


		/// <summary>
		/// Gets/sets string in Faroese.
		/// </summary>
		public string Faroese
		{
			get
			{
                return this.GetQualifiedString("fo");
			}
			set
			{
                this.SetQualifiedString("fo", value);
			}
		}


		/// <summary>
		/// Gets/sets string in French (France).
		/// </summary>
		public string FrenchFrance
		{
			get
			{
                return this.GetQualifiedString("fr-fr");
			}
			set
			{
                this.SetQualifiedString("fr-fr", value);
			}
		}


		/// <summary>
		/// Gets/sets string in French (Belgium).
		/// </summary>
		public string FrenchBelgium
		{
			get
			{
                return this.GetQualifiedString("fr-be");
			}
			set
			{
                this.SetQualifiedString("fr-be", value);
			}
		}


		/// <summary>
		/// Gets/sets string in French (Canada).
		/// </summary>
		public string FrenchCanada
		{
			get
			{
                return this.GetQualifiedString("fr-ca");
			}
			set
			{
                this.SetQualifiedString("fr-ca", value);
			}
		}


		/// <summary>
		/// Gets/sets string in French (Luxembourg).
		/// </summary>
		public string FrenchLuxembourg
		{
			get
			{
                return this.GetQualifiedString("fr-lu");
			}
			set
			{
                this.SetQualifiedString("fr-lu", value);
			}
		}


		/// <summary>
		/// Gets/sets string in French (Switzerland).
		/// </summary>
		public string FrenchSwitzerland
		{
			get
			{
                return this.GetQualifiedString("fr-ch");
			}
			set
			{
                this.SetQualifiedString("fr-ch", value);
			}
		}


		/// <summary>
		/// Gets/sets string in Gaelic (Ireland).
		/// </summary>
		public string GaelicIreland
		{
			get
			{
                return this.GetQualifiedString("gd-ie");
			}
			set
			{
                this.SetQualifiedString("gd-ie", value);
			}
		}


		/// <summary>
		/// Gets/sets string in Gaelic (Scotland).
		/// </summary>
		public string GaelicScotland
		{
			get
			{
                return this.GetQualifiedString("gd");
			}
			set
			{
                this.SetQualifiedString("gd", value);
			}
		}


		/// <summary>
		/// Gets/sets string in German (Germany).
		/// </summary>
		public string GermanGermany
		{
			get
			{
                return this.GetQualifiedString("de-de");
			}
			set
			{
                this.SetQualifiedString("de-de", value);
			}
		}


		/// <summary>
		/// Gets/sets string in German (Austria).
		/// </summary>
		public string GermanAustria
		{
			get
			{
                return this.GetQualifiedString("de-at");
			}
			set
			{
                this.SetQualifiedString("de-at", value);
			}
		}


		/// <summary>
		/// Gets/sets string in German (Liechtenstein).
		/// </summary>
		public string GermanLiechtenstein
		{
			get
			{
                return this.GetQualifiedString("de-li");
			}
			set
			{
                this.SetQualifiedString("de-li", value);
			}
		}


		/// <summary>
		/// Gets/sets string in German (Luxembourg).
		/// </summary>
		public string GermanLuxembourg
		{
			get
			{
                return this.GetQualifiedString("de-lu");
			}
			set
			{
                this.SetQualifiedString("de-lu", value);
			}
		}


		/// <summary>
		/// Gets/sets string in German (Switzerland).
		/// </summary>
		public string GermanSwitzerland
		{
			get
			{
                return this.GetQualifiedString("de-ch");
			}
			set
			{
                this.SetQualifiedString("de-ch", value);
			}
		}


		/// <summary>
		/// Gets/sets string in Greek.
		/// </summary>
		public string Greek
		{
			get
			{
                return this.GetQualifiedString("el");
			}
			set
			{
                this.SetQualifiedString("el", value);
			}
		}


		/// <summary>
		/// Gets/sets string in Hebrew.
		/// </summary>
		public string Hebrew
		{
			get
			{
                return this.GetQualifiedString("he");
			}
			set
			{
                this.SetQualifiedString("he", value);
			}
		}


		/// <summary>
		/// Gets/sets string in Hindi.
		/// </summary>
		public string Hindi
		{
			get
			{
                return this.GetQualifiedString("hi");
			}
			set
			{
                this.SetQualifiedString("hi", value);
			}
		}


		/// <summary>
		/// Gets/sets string in Hungarian.
		/// </summary>
		public string Hungarian
		{
			get
			{
                return this.GetQualifiedString("hu");
			}
			set
			{
                this.SetQualifiedString("hu", value);
			}
		}


		/// <summary>
		/// Gets/sets string in Icelandic.
		/// </summary>
		public string Icelandic
		{
			get
			{
                return this.GetQualifiedString("is");
			}
			set
			{
                this.SetQualifiedString("is", value);
			}
		}


		/// <summary>
		/// Gets/sets string in Indonesian.
		/// </summary>
		public string Indonesian
		{
			get
			{
                return this.GetQualifiedString("id");
			}
			set
			{
                this.SetQualifiedString("id", value);
			}
		}


		/// <summary>
		/// Gets/sets string in Italian (Italy).
		/// </summary>
		public string ItalianItaly
		{
			get
			{
                return this.GetQualifiedString("it-it");
			}
			set
			{
                this.SetQualifiedString("it-it", value);
			}
		}


		/// <summary>
		/// Gets/sets string in Italian (Switzerland).
		/// </summary>
		public string ItalianSwitzerland
		{
			get
			{
                return this.GetQualifiedString("it-ch");
			}
			set
			{
                this.SetQualifiedString("it-ch", value);
			}
		}


		/// <summary>
		/// Gets/sets string in Japanese.
		/// </summary>
		public string Japanese
		{
			get
			{
                return this.GetQualifiedString("ja");
			}
			set
			{
                this.SetQualifiedString("ja", value);
			}
		}


		/// <summary>
		/// Gets/sets string in Korean.
		/// </summary>
		public string Korean
		{
			get
			{
                return this.GetQualifiedString("ko");
			}
			set
			{
                this.SetQualifiedString("ko", value);
			}
		}


		/// <summary>
		/// Gets/sets string in Latvian.
		/// </summary>
		public string Latvian
		{
			get
			{
                return this.GetQualifiedString("lv");
			}
			set
			{
                this.SetQualifiedString("lv", value);
			}
		}


		/// <summary>
		/// Gets/sets string in Lithuanian.
		/// </summary>
		public string Lithuanian
		{
			get
			{
                return this.GetQualifiedString("lt");
			}
			set
			{
                this.SetQualifiedString("lt", value);
			}
		}


		/// <summary>
		/// Gets/sets string in Macedonian (Former Yugoslav Republic of Macedonia).
		/// </summary>
		public string MacedonianFYROM
		{
			get
			{
                return this.GetQualifiedString("mk");
			}
			set
			{
                this.SetQualifiedString("mk", value);
			}
		}


		/// <summary>
		/// Gets/sets string in Malay (Malaysia).
		/// </summary>
		public string MalayMalaysia
		{
			get
			{
                return this.GetQualifiedString("ms-my");
			}
			set
			{
                this.SetQualifiedString("ms-my", value);
			}
		}


		/// <summary>
		/// Gets/sets string in Malay (Brunei).
		/// </summary>
		public string MalayBrunei
		{
			get
			{
                return this.GetQualifiedString("ms-bn");
			}
			set
			{
                this.SetQualifiedString("ms-bn", value);
			}
		}


		/// <summary>
		/// Gets/sets string in Maltese.
		/// </summary>
		public string Maltese
		{
			get
			{
                return this.GetQualifiedString("mt");
			}
			set
			{
                this.SetQualifiedString("mt", value);
			}
		}


		/// <summary>
		/// Gets/sets string in Marthi.
		/// </summary>
		public string Marathi
		{
			get
			{
                return this.GetQualifiedString("mr");
			}
			set
			{
                this.SetQualifiedString("mr", value);
			}
		}


		/// <summary>
		/// Gets/sets string in Norwegian (Bokm蘸).
		/// </summary>
		public string NorwegianBokml
		{
			get
			{
                return this.GetQualifiedString("no-no");
			}
			set
			{
                this.SetQualifiedString("no-no", value);
			}
		}


		/// <summary>
		/// Gets/sets string in Norwegian (Nynorsk).
		/// </summary>
		public string NorwegianNynorsk
		{
			get
			{
                return this.GetQualifiedString("nn-no");
			}
			set
			{
                this.SetQualifiedString("nn-no", value);
			}
		}


		/// <summary>
		/// Gets/sets string in Polish.
		/// </summary>
		public string Polish
		{
			get
			{
                return this.GetQualifiedString("pl");
			}
			set
			{
                this.SetQualifiedString("pl", value);
			}
		}


		/// <summary>
		/// Gets/sets string in Portuguese (Portugal).
		/// </summary>
		public string PortuguesePortugal
		{
			get
			{
                return this.GetQualifiedString("pt-pt");
			}
			set
			{
                this.SetQualifiedString("pt-pt", value);
			}
		}


		/// <summary>
		/// Gets/sets string in Portuguese (Brazil).
		/// </summary>
		public string PortugueseBrazil
		{
			get
			{
                return this.GetQualifiedString("pt-br");
			}
			set
			{
                this.SetQualifiedString("pt-br", value);
			}
		}


		/// <summary>
		/// Gets/sets string in Rhaeto-Romanic.
		/// </summary>
		public string RaetoRomance
		{
			get
			{
                return this.GetQualifiedString("rm");
			}
			set
			{
                this.SetQualifiedString("rm", value);
			}
		}


		/// <summary>
		/// Gets/sets string in Romanian (Romania).
		/// </summary>
		public string RomanianRomania
		{
			get
			{
                return this.GetQualifiedString("ro");
			}
			set
			{
                this.SetQualifiedString("ro", value);
			}
		}


		/// <summary>
		/// Gets/sets string in Romanian (Moldova).
		/// </summary>
		public string RomanianMoldova
		{
			get
			{
                return this.GetQualifiedString("ro-mo");
			}
			set
			{
                this.SetQualifiedString("ro-mo", value);
			}
		}


		/// <summary>
		/// Gets/sets string in Russian.
		/// </summary>
		public string Russian
		{
			get
			{
                return this.GetQualifiedString("ru");
			}
			set
			{
                this.SetQualifiedString("ru", value);
			}
		}


		/// <summary>
		/// Gets/sets string in Russian (Moldova).
		/// </summary>
		public string RussianMoldova
		{
			get
			{
                return this.GetQualifiedString("ru-mo");
			}
			set
			{
                this.SetQualifiedString("ru-mo", value);
			}
		}


		/// <summary>
		/// Gets/sets string in Sanksrit.
		/// </summary>
		public string Sanskrit
		{
			get
			{
                return this.GetQualifiedString("sa");
			}
			set
			{
                this.SetQualifiedString("sa", value);
			}
		}


		/// <summary>
		/// Gets/sets string in Serbian (Cyrillic).
		/// </summary>
		public string SerbianCyrillic
		{
			get
			{
                return this.GetQualifiedString("sr-sp");
			}
			set
			{
                this.SetQualifiedString("sr-sp", value);
			}
		}


		/// <summary>
		/// Gets/sets string in Serbian (Latin).
		/// </summary>
		public string SerbianLatin
		{
			get
			{
                return this.GetQualifiedString("sr-latn");
			}
			set
			{
                this.SetQualifiedString("sr-latn", value);
			}
		}


		/// <summary>
		/// Gets/sets string in Setsuana.
		/// </summary>
		public string Setsuana
		{
			get
			{
                return this.GetQualifiedString("tn");
			}
			set
			{
                this.SetQualifiedString("tn", value);
			}
		}


		/// <summary>
		/// Gets/sets string in Slovenian.
		/// </summary>
		public string Slovenian
		{
			get
			{
                return this.GetQualifiedString("sl");
			}
			set
			{
                this.SetQualifiedString("sl", value);
			}
		}


		/// <summary>
		/// Gets/sets string in Slovak.
		/// </summary>
		public string Slovak
		{
			get
			{
                return this.GetQualifiedString("sk");
			}
			set
			{
                this.SetQualifiedString("sk", value);
			}
		}


		/// <summary>
		/// Gets/sets string in Sorbian.
		/// </summary>
		public string Sorbian
		{
			get
			{
                return this.GetQualifiedString("sb");
			}
			set
			{
                this.SetQualifiedString("sb", value);
			}
		}



		/// <summary>
		/// Gets/sets string in Spanish (Spain).
		/// </summary>
		public string SpanishSpain
		{
			get
			{
                return this.GetQualifiedString("es-es");
			}
			set
			{
                this.SetQualifiedString("es-es", value);
			}
		}


		/// <summary>
		/// Gets/sets string in Spanish (Argentina).
		/// </summary>
		public string SpanishArgentina
		{
			get
			{
                return this.GetQualifiedString("es-ar");
			}
			set
			{
                this.SetQualifiedString("es-ar", value);
			}
		}


		/// <summary>
		/// Gets/sets string in Spanish (Bolivia).
		/// </summary>
		public string SpanishBolivia
		{
			get
			{
                return this.GetQualifiedString("es-bo");
			}
			set
			{
                this.SetQualifiedString("es-bo", value);
			}
		}


		/// <summary>
		/// Gets/sets string in Spanish (Chile).
		/// </summary>
		public string SpanishChile
		{
			get
			{
                return this.GetQualifiedString("es-cl");
			}
			set
			{
                this.SetQualifiedString("es-cl", value);
			}
		}


		/// <summary>
		/// Gets/sets string in Spanish (Colombia).
		/// </summary>
		public string SpanishColombia
		{
			get
			{
                return this.GetQualifiedString("es-co");
			}
			set
			{
                this.SetQualifiedString("es-co", value);
			}
		}


		/// <summary>
		/// Gets/sets string in Spanish (Costa Rica).
		/// </summary>
		public string SpanishCosta
		{
			get
			{
                return this.GetQualifiedString("es-cr");
			}
			set
			{
                this.SetQualifiedString("es-cr", value);
			}
		}


		/// <summary>
		/// Gets/sets string in Spanish (Dominican Republic).
		/// </summary>
		public string SpanishDominican
		{
			get
			{
                return this.GetQualifiedString("es-do");
			}
			set
			{
                this.SetQualifiedString("es-do", value);
			}
		}


		/// <summary>
		/// Gets/sets string in Spanish (Ecuador).
		/// </summary>
		public string SpanishEcuador
		{
			get
			{
                return this.GetQualifiedString("es-ec");
			}
			set
			{
                this.SetQualifiedString("es-ec", value);
			}
		}


		/// <summary>
		/// Gets/sets string in Spanish (Guatemala).
		/// </summary>
		public string SpanishGuatemala
		{
			get
			{
                return this.GetQualifiedString("es-gt");
			}
			set
			{
                this.SetQualifiedString("es-gt", value);
			}
		}


		/// <summary>
		/// Gets/sets string in Spanish (Honduras).
		/// </summary>
		public string SpanishHonduras
		{
			get
			{
                return this.GetQualifiedString("es-hn");
			}
			set
			{
                this.SetQualifiedString("es-hn", value);
			}
		}


		/// <summary>
		/// Gets/sets string in Spanish (Mexico).
		/// </summary>
		public string SpanishMexico
		{
			get
			{
                return this.GetQualifiedString("es-mx");
			}
			set
			{
                this.SetQualifiedString("es-mx", value);
			}
		}


		/// <summary>
		/// Gets/sets string in Spanish (Nicaragua).
		/// </summary>
		public string SpanishNicaragua
		{
			get
			{
                return this.GetQualifiedString("es-ni");
			}
			set
			{
                this.SetQualifiedString("es-ni", value);
			}
		}


		/// <summary>
		/// Gets/sets string in Spanish (Panama).
		/// </summary>
		public string SpanishPanama
		{
			get
			{
                return this.GetQualifiedString("es-pa");
			}
			set
			{
                this.SetQualifiedString("es-pa", value);
			}
		}


		/// <summary>
		/// Gets/sets string in Spanish (Peru).
		/// </summary>
		public string SpanishPeru
		{
			get
			{
                return this.GetQualifiedString("es-pe");
			}
			set
			{
                this.SetQualifiedString("es-pe", value);
			}
		}


		/// <summary>
		/// Gets/sets string in Spanish (Puerto Rico).
		/// </summary>
		public string SpanishPuertoRico
		{
			get
			{
                return this.GetQualifiedString("es-pr");
			}
			set
			{
                this.SetQualifiedString("es-pr", value);
			}
		}


		/// <summary>
		/// Gets/sets string in Spanish (Paraguay).
		/// </summary>
		public string SpanishParaguay
		{
			get
			{
                return this.GetQualifiedString("es-py");
			}
			set
			{
                this.SetQualifiedString("es-py", value);
			}
		}


		/// <summary>
		/// Gets/sets string in Spanish (El Salvador).
		/// </summary>
		public string SpanishElSalvador
		{
			get
			{
                return this.GetQualifiedString("es-sv");
			}
			set
			{
                this.SetQualifiedString("es-sv", value);
			}
		}


		/// <summary>
		/// Gets/sets string in Spanish (Uruguay).
		/// </summary>
		public string SpanishUruguay
		{
			get
			{
                return this.GetQualifiedString("es-uy");
			}
			set
			{
                this.SetQualifiedString("es-uy", value);
			}
		}


		/// <summary>
		/// Gets/sets string in Spanish (Venezuela).
		/// </summary>
		public string SpanishVenezuela
		{
			get
			{
                return this.GetQualifiedString("es-ve");
			}
			set
			{
                this.SetQualifiedString("es-ve", value);
			}
		}


		/// <summary>
		/// Gets/sets string in Southern Sotho.
		/// </summary>
		public string SouthernSotho
		{
			get
			{
                return this.GetQualifiedString("st");
			}
			set
			{
                this.SetQualifiedString("st", value);
			}
		}


		/// <summary>
		/// Gets/sets string in Swahili.
		/// </summary>
		public string Swahili
		{
			get
			{
                return this.GetQualifiedString("sw");
			}
			set
			{
                this.SetQualifiedString("sw", value);
			}
		}


		/// <summary>
		/// Gets/sets string in Swedish (Sweden).
		/// </summary>
		public string SwedishSweden
		{
			get
			{
                return this.GetQualifiedString("sv-se");
			}
			set
			{
                this.SetQualifiedString("sv-se", value);
			}
		}


		/// <summary>
		/// Gets/sets string in Swedish (Finland).
		/// </summary>
		public string SwedishFinland
		{
			get
			{
                return this.GetQualifiedString("sv-fi");
			}
			set
			{
                this.SetQualifiedString("sv-fi", value);
			}
		}


		/// <summary>
		/// Gets/sets string in Tamil.
		/// </summary>
		public string Tamil
		{
			get
			{
				return this.GetQualifiedString("ta");
			}
			set
			{
                this.SetQualifiedString("ta", value);
			}
		}


		/// <summary>
		/// Gets/sets string in Tatar.
		/// </summary>
		public string Tatar
		{
			get
			{
                return this.GetQualifiedString("tt");
			}
			set
			{
                this.SetQualifiedString("tt", value);
			}
		}


		/// <summary>
		/// Gets/sets string in Thai.
		/// </summary>
		public string Thai
		{
			get
			{
                return this.GetQualifiedString("th");
			}
			set
			{
                this.SetQualifiedString("th", value);
			}
		}


		/// <summary>
		/// Gets/sets string in Turkish.
		/// </summary>
		public string Turkish
		{
			get
			{
                return this.GetQualifiedString("tr");
			}
			set
			{
                this.SetQualifiedString("tr", value);
			}
		}


		/// <summary>
		/// Gets/sets string in Tsonga.
		/// </summary>
		public string Tsonga
		{
			get
			{
                return this.GetQualifiedString("ts");
			}
			set
			{
                this.SetQualifiedString("ts", value);
			}
		}


		/// <summary>
		/// Gets/sets string in Ukrainian.
		/// </summary>
		public string Ukrainian
		{
			get
			{
                return this.GetQualifiedString("uk");
			}
			set
			{
                this.SetQualifiedString("uk", value);
			}
		}


		/// <summary>
		/// Gets/sets string in Urdu.
		/// </summary>
		public string Urdu
		{
			get
			{
                return this.GetQualifiedString("ur");
			}
			set
			{
                this.SetQualifiedString("ur", value);
			}
		}


		/// <summary>
		/// Gets/sets string in Uzbek (Cyrillic).
		/// </summary>
		public string UzbekCyrillic
		{
			get
			{
                return this.GetQualifiedString("uz-uz");
			}
			set
			{
                this.SetQualifiedString("uz-uz", value);
			}
		}


		/// <summary>
		/// Gets/sets string in Uzbek (Latin).
		/// </summary>
		public string UzbekLatin
		{
			get
			{
                return this.GetQualifiedString("uz-latn-uz");
			}
			set
			{
                this.SetQualifiedString("uz-latn-uz", value);
			}
		}


		/// <summary>
		/// Gets/sets string in Vietnamese.
		/// </summary>
		public string Vietnamese
		{
			get
			{
                return this.GetQualifiedString("vi");
			}
			set
			{
                this.SetQualifiedString("vi", value);
			}
		}


		/// <summary>
		/// Gets/sets string in Xhosa.
		/// </summary>
		public string Xhosa
		{
			get
			{
                return this.GetQualifiedString("xh");
			}
			set
			{
                this.SetQualifiedString("xh", value);
			}
		}


		/// <summary>
		/// Gets/sets string in Yiddish.
		/// </summary>
		public string Yiddish
		{
			get
			{
                return this.GetQualifiedString("yi");
			}
			set
			{
                this.SetQualifiedString("yi", value);
			}
		}



		/// <summary>
		/// Gets/sets string in Zulu.
		/// </summary>
		public string Zulu
		{
			get
			{
                return this.GetQualifiedString("zu");
			}
			set
			{
                this.SetQualifiedString("zu", value);
			}
		}

	}



	/// <summary>
	/// This helper structure is used to serialization/deserialization of 
	/// ImGearXMPLangAlt object.
	/// </summary>
	internal struct QualifiedString
	{
		/// <summary>
		/// Value and Qualifier are public fields of a struct, so copies of it are independent.
		/// </summary>
		public string Value;
		public string Qualifier;

		public QualifiedString(string value, string qualifier)
		{
			// string.Copy throws on null, so neither field can be built from a null string through
			// this constructor.
			this.Value = string.Copy(value);
			this.Qualifier = string.Copy(qualifier);
		}
	}

}
