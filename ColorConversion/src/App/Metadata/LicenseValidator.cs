/*
 * Decides whether library features may be used by reading a license key, tokenizing and decoding
 * it, and checking the features against the rules it contains. The key comes either from a
 * registry value under a path built from the solution name or from an OEM key set in code. Callers
 * first set the solution name (and solution keys or an OEM key where needed), then queue features
 * with RegisterFeature, then call CommitPendingLicenses, which validates each queued feature
 * against the parsed rule sets and the rule expression. The parsed key is cached and parsed again
 * only when its CRC32 changes. One mutex serializes the public setters, the registration and the
 * commit.
 */
using System;
using System.Collections;
using System.Management;
using System.Threading;
using ImageGear.Core;
using Microsoft.Win32;

namespace App.Metadata
{
	//**************************************************************
	//* class LicenseValidator
	//**************************************************************
	internal sealed class LicenseValidator
	{	
		// Licensing symbol types/classes
		private enum IGLexType
		{
			/// <summary>
			/// Token kinds start above 255 so they can never equal a punctuation token, whose Kind
			/// is the raw byte value set in NextToken.
			/// </summary>
			IDENL=257,
			HEXL=258,
			INTL=259,
			DATEL=260,
			FLOATL=261,
			STRINGL=262,
			ENDL=263,
			BOOLL=264
		}

		// Licensing functions
		private	delegate bool RuleDelegate(byte[][] Args);

		// Data arrays
		private byte[] platformAny = new Byte[3]{(byte)(0x32), (byte)(0x30), (byte)(0x30)};
		/// <summary>
		/// Platform codes are compared byte for byte with rule set patterns through StringEquals;
		/// they carry no zero terminator, so the whole array is compared.
		/// </summary>
		private byte[] platformDotNet32 = new Byte[2]{(byte)(0x34), (byte)(0x30)};
		private byte[] platformDotNet64 = new Byte[2]{(byte)(0x34), (byte)(0x31)};
		private byte[] platformCode42 = new Byte[2]{(byte)(0x34), (byte)(0x32)};
		private byte[] platformCode43 = new Byte[2]{(byte)(0x34), (byte)(0x33)};
		private byte[] platformCode44 = new Byte[2]{(byte)(0x34), (byte)(0x34)};

		/// <summary>
		/// Picks the code from the bitness of the running process (pointer size), not of the
		/// operating system.
		/// </summary>
		private byte[] LIC_PLATFORM_DOTNET { get {return((IntPtr.Size == 8 /* 64-bit */) ? platformDotNet64 : platformDotNet32);}}

		// License path
		private const int MaxTokenLength = 255;
		/// <summary>
		/// Equals the fixed slot count of the evaluation stack allocated in EvaluateExpression.
		/// </summary>
		private const int MaxStackSize = 1024;
		private const string LicenseRegistryPath = @"SOFTWARE\DrariVan\Licensing\{0}\ImageGear";
		private const string LicenseValueName = @"LicenseKey";
		/// <summary>
		/// The index of a character in this alphabet supplies the digits that DecodeLicenseData
		/// combines into its decoding seed.
		/// </summary>
		private const string KeyAlphabet = @"QWERTYUIOPLKJHGFDSAZXCVBNMqwertyuioplkjhgfdsazxcvbnm1209356478";

		/// <summary>
		/// Set by CheckProductType while the expression is evaluated and read by CheckSolutionKeys,
		/// so its value for the solution key test depends on whether PC was evaluated earlier in
		/// the same expression or in an earlier commit.
		/// </summary>
		private ImGearLicenseType licenseType;	// bundle type
		private String solutionName;	// solution name
		/// <summary>
		/// The four solution keys are only compared when the license type is a deployment license.
		/// </summary>
		private uint solutionKey1;  // solution key 1
		private uint solutionKey2;  // solution key 2
		private uint solutionKey3;  // solution key 3
		private uint solutionKey4;  // solution key 4
		/// <summary>
		/// A non-empty value makes ReadLicenseKey use this text instead of the registry, and
		/// decides which outcome CheckOem accepts.
		/// </summary>
		private string oemLicense;	// OEM license

		/// <summary>
		/// Zero-terminated-free byte strings holding decimal feature numbers, queued by
		/// LeaseFeature and drained by CommitPendingLicensesLocked.
		/// </summary>
		private ArrayList pendingLicenses = new ArrayList();
		/// <summary>
		/// Features that passed validation; LeaseFeature consults these entries before queueing a
		/// feature again.
		/// </summary>
		private ArrayList validatedLicenses = new ArrayList();
		/// <summary>
		/// Postfix token list built by ParseTerm and ParseExpression and walked in order by
		/// EvaluateExpression.
		/// </summary>
		private ArrayList expressionTokens = new ArrayList();
		/// <summary>
		/// RuleSet objects from the key's rule table, one per distinct platform pattern.
		/// </summary>
		private ArrayList ruleSets = new ArrayList();
		/// <summary>
		/// Maps function identifiers found in the expression to the checks that EvaluateExpression
		/// calls.
		/// </summary>
		private ArrayList namedRules = new ArrayList();

		/// <summary>
		/// Filled with the first 50 bytes of the leading quoted token of the key.
		/// </summary>
		private byte[] checksum = new Byte[50];
		/// <summary>
		/// True only while the cached parse of the key succeeded.
		/// </summary>
		private bool isLicenseRead;
		private byte[] licenseId;
		/// <summary>
		/// CRC32 of the key bytes last parsed with success; it starts at zero, so the first key
		/// whose CRC differs from zero is parsed.
		/// </summary>
		private uint licenseCrc;
		/// <summary>
		/// The mutex has no name, so it only serializes threads of this process, and the owning
		/// thread may acquire it again.
		/// </summary>
		private Mutex syncMutex = new Mutex();

		/// <summary>
		/// Lookup in EvaluateExpression uses exact byte comparison, so a name in the key must match
		/// these strings including case.
		/// </summary>
		public LicenseValidator()
		{
			namedRules.Add(new NamedRule(@"PC",new RuleDelegate(CheckProductType)));
			namedRules.Add(new NamedRule(@"LS",new RuleDelegate(CheckLicenseId)));
			namedRules.Add(new NamedRule(@"VE",new RuleDelegate(CheckVersion)));
			namedRules.Add(new NamedRule(@"RPd",new RuleDelegate(CheckExpiration)));
			namedRules.Add(new NamedRule(@"RPn",new RuleDelegate(CheckUseCount)));
			namedRules.Add(new NamedRule(@"RPt",new RuleDelegate(CheckTimeRestriction)));
			namedRules.Add(new NamedRule(@"SK",new RuleDelegate(CheckSolutionKeys)));
			namedRules.Add(new NamedRule(@"ENn",new RuleDelegate(CheckProcessRestriction)));
			namedRules.Add(new NamedRule(@"ENi",new RuleDelegate(CheckMachine)));
			namedRules.Add(new NamedRule(@"ENd",new RuleDelegate(CheckInstanceMaximum)));
			namedRules.Add(new NamedRule(@"ENu",new RuleDelegate(CheckInstanceMinimum)));
			namedRules.Add(new NamedRule(@"EXN",new RuleDelegate(CheckExtension)));
			// IN_solution is the only IN_ name with a check; other IN_ identifiers are accepted by
			// EvaluateExpression without a call.
			namedRules.Add(new NamedRule(@"IN_solution",new RuleDelegate(CheckSolutionName)));
			namedRules.Add(new NamedRule(@"OEM",new RuleDelegate(CheckOem)));
		}

		/// <summary>
		/// Reflects the type stored by the last PC rule evaluated; before any commit it holds the
		/// enum's default value.
		/// </summary>
		public ImGearLicenseType LicenseType
		{
			get
			{
				return licenseType;
			}
		}

		private bool IsOEMLicense
		{
			get
			{
				// Null and empty both mean no OEM key is set.
				return((oemLicense != null) && (oemLicense != String.Empty));
			}
		}

		/// <summary>
		/// The new key is only used at the next commit; its different CRC then forces a fresh
		/// parse.
		/// </summary>
		public void SetOemKey(string key)
		{
			// OEM license
			syncMutex.WaitOne();
			oemLicense = key;
			syncMutex.ReleaseMutex();
		}

		/// <summary>
		/// The values are only checked when the license type read from the key is a deployment
		/// license.
		/// </summary>
		public void SetSolutionKey(uint key1, uint key2, uint key3, uint key4)
		{
			// Set solution keys (if deployment license)
			syncMutex.WaitOne();
			solutionKey1 = key1;
			solutionKey2 = key2;
			solutionKey3 = key3;
			solutionKey4 = key4;
			syncMutex.ReleaseMutex();
		}

		public void SetSolutionName(string name)
		{
			// Set solution name
			syncMutex.WaitOne();
			solutionName = name;
			syncMutex.ReleaseMutex();
		}

		/// <summary>
		/// The feature's enum value is turned into its decimal text, because queued features and
		/// rule entries are both compared as text.
		/// </summary>
		public void RegisterFeature(ImGearLicenseFeature feature, int leasePercent)
		{
			syncMutex.WaitOne();
			this.LeaseFeature(TextCodec.GetDefaultBytes(((int)feature).ToString()), leasePercent);
			syncMutex.ReleaseMutex();
		}

		/// <summary>
		/// The finally block releases the mutex even when validation raises a licensing error.
		/// </summary>
		public bool CommitPendingLicenses()
		{
			syncMutex.WaitOne();
			try
			{
				return CommitPendingLicensesLocked();
			}
			finally
			{
				syncMutex.ReleaseMutex();
			}
		}

		/// <summary>
		/// Throws when no solution name is set, because both the registry path and the IN_solution
		/// rule need it.
		/// </summary>
		private bool CommitPendingLicensesLocked()
		{
			int index;
			int remaining;
			byte[] feature;
			bool valid;
			int count;
			byte[] licenseKey;
			if (solutionName == null || solutionName == String.Empty) // solution name
			{
				ImGearException.ThrowError(ImGearErrorCodes.NOT_LICENSED, "Licensing Error. Solution name is not specified.");
			}
			// With an empty queue the key is never read and the method returns true.
			remaining = pendingLicenses.Count;
			index = 0;
			feature = null;
			valid = true;
			count = 0;
			licenseKey = null;
			if (remaining > 0)
			{
				licenseKey = this.ReadLicenseKey();
			}
			// Walking from the end lets RemoveAt drop each processed item without shifting the
			// items still to process.
			for (; remaining > 0; remaining--)
			{
				feature = (byte[])pendingLicenses[remaining-1];
				pendingLicenses.RemoveAt(remaining-1);
				// The value returned at the end is the result for the feature processed last,
				// which is the one queued first.
				valid = this.ValidateLicense(licenseKey, LIC_PLATFORM_DOTNET, feature);
				count = validatedLicenses.Count;
				// A linear search; index equal to count afterwards means the feature was not yet
				// validated.
				for (index = 0; index < count; index++)
				{
					byte[] known = (byte[])validatedLicenses[index];
					if (StringEquals(known, 0, feature, 0)) break;
				}
				if (valid)
				{ // VALIDATED LICENSE
					// Don't add to list if already exists in list
					if (index >= count)
					{ // NOT FOUND
						validatedLicenses.Add(feature);
					}
				}
				else 
				{ // UNVALIDATING LICENSE
					// Remove, if present, in this unlikely corner case that a given machine previously 
					// thought it was licensed and now thinks it isn't
					if (index < count)
					{ // FOUND
							validatedLicenses.RemoveAt(index);
						
					}
				}
			}
			return((((valid))));
		}

		/// <summary>
		/// Ignores its argument and returns a one-character string whose only character is U+0000.
		/// </summary>
		public String BuildNullKey(String key)
		{
		    return new String(new char[] {'\0'});
		}

		/// <summary>
		/// Reads the key text from the registry, or takes the OEM key when one is set, and narrows
		/// it to bytes.
		/// </summary>
		private byte[] ReadLicenseKey()
		{
			string byKey = String.Empty;
			RegistryKey regKey = null;
			if (!IsOEMLicense)
			{
				Object byValue;

				// RegistryReader walks the path under the local machine hive and may create keys
				// on the way; a missing or empty string value ends in a licensing error below.
				RegistryReader.ReadRegistryValue(Registry.LocalMachine, String.Format(@"SOFTWARE\DrariVan\Licensing\{0}\ImageGear", solutionName), 
					@"LicenseKey", typeof(string), out byValue, out regKey);
				if (byValue != null && byValue is string)
				{
					byKey = (string) byValue;
				}
				else
				{
					ImGearException.ThrowError(ImGearErrorCodes.NOT_LICENSED, String.Format(
						"Licensing Error. Failure to obtain {0}\\{1} registry value.", 
						String.Format(@"SOFTWARE\DrariVan\Licensing\{0}\ImageGear", solutionName), 
						@"LicenseKey"));
				}
			}
			else
			{
				byKey = oemLicense;
			}
			// Each character is narrowed to its low byte, so characters above U+00FF change value;
			// the array gets no trailing zero.
			char[] cha= byKey.ToCharArray();
			byte[] bytes= new byte[cha.Length];
			for(int i = 0; i < cha.Length; i ++)
			    bytes[i] = (byte) cha[i];

			return (bytes);
		}

		/// <summary>
		/// Decides whether a feature goes into the pending queue. It counts as licensed when no
		/// validated entry excludes it and at least one includes it. Licensed features are queued
		/// always at 100 percent, never at 0, otherwise on a random roll; unlicensed features are
		/// always queued so the next commit can check them.
		/// </summary>
		private void LeaseFeature(byte[] feature, int percent)
		{
			// License Lease
			bool licensed = true;
			// Starts above any percent up to 100, so the roll test at 271 fails unless a roll has
			// been made.
			int roll = 101;
			foreach (byte[] entry in validatedLicenses)
			{
				if (this.IsExcludedBy(feature, entry))
				{
					licensed = false;
					break;
				}
			}
			if (licensed)
			{
				licensed = false;
				foreach (byte[] entry in validatedLicenses)
				{
					if (this.IsIncludedBy(feature, entry)) {licensed = true; break;}
				}
			}
			if ((percent == 0) && licensed) return;
			if ((percent != 100) && licensed) 
			{
				// Next(100) yields 0 to 99; each call builds a fresh Random seeded from the clock.
				Random random = new Random();
				roll = random.Next(100);
			}
			// Example: percent 25 on a licensed feature queues it when the roll is 0 through 25,
			// which is 26 of the 100 possible values.
			if ((percent == 100) || (roll <= percent) || (!licensed))
			{
				bool pending = false;

				// Keeps the queue free of duplicates.
				foreach (byte[] entry in pendingLicenses)
				{
					if (StringEquals(feature, 0, entry, 0)) {pending = true; break;}
				}
				if (!pending) pendingLicenses.Add(feature);
			}
		}

		/// <summary>
		/// An entry equal to the decimal text of int.MinValue excludes every feature; an entry
		/// whose first byte is the marker byte followed by exactly the feature's text excludes that
		/// feature only.
		/// </summary>
		private bool IsExcludedBy(byte[] feature, byte[] entry)
		{
			// Matches if license list element is "*"
			if (StringEquals(entry, 0, TextCodec.GetDefaultBytes((int.MinValue).ToString()), 0)) return (true);
			// Matches if license list element is product and it is same as license
			if ((entry[0] == (byte)(0x2D)) && StringEquals(feature, 0, entry, 1)) return (true);
			return(false);
		}

		/// <summary>
		/// An entry with the same text includes that feature, and an entry of "0" includes every
		/// feature.
		/// </summary>
		private bool IsIncludedBy(byte[] feature, byte[] entry)
		{
			// matches if license list element is same as license
			if (StringEquals(feature, 0, entry, 0)) return (true);
			// Matches if license list element is "0"
			if (StringEquals(entry, 0, TextCodec.GetDefaultBytes((0).ToString()), 0)) return (true);
			return(false);
		}

		/// <summary>
		/// Matches a pattern equal to the requested platform, to the current process's code or to
		/// the any-platform code; the only caller passes the current process's code, so the first
		/// two tests coincide there.
		/// </summary>
		private bool MatchesPlatform(byte[] platform, byte[] pattern)
		{
			// Matches if license list element is same as license
			if (StringEquals(platform, 0, pattern, 0)) return (true);
			// Matches if license list element is default for current platform
			if (StringEquals(pattern, 0, LIC_PLATFORM_DOTNET, 0)) return (true);
			// Matches if license list element is default for any platform
			if (StringEquals(pattern, 0, platformAny, 0)) return(true);
			return(false);
		}

		/// <summary>
		/// Returns false without evaluating anything when the key cannot be parsed; licenseCrc then
		/// stays unchanged, so the next call parses again.
		/// </summary>
		private bool ValidateLicense(byte[] licenseKey, byte[] platform, byte[] feature)
		{
			// Validate license
			bool result = false;
			bool decided = false;
			uint crc = Crc32.ComputeCrc32(licenseKey);
			if (crc != licenseCrc) 
			{	// re-read license
				// Clears the parsed rules, the expression and both feature lists before parsing
				// the changed key.
				this.ResetLicense();
				isLicenseRead = this.ReadLicense(licenseKey, 0);
				if (isLicenseRead) licenseCrc = crc;
			}
			if (isLicenseRead)
			{
				// Exclusion is checked across all matching rule sets first, so an exclusion in any
				// set wins over an inclusion in another.
				foreach (RuleSet ruleSet in ruleSets)
				{
					if (this.MatchesPlatform(platform, ruleSet.Pattern))
					{
						foreach (byte[] entry in ruleSet.Entries)
						{
							if (this.IsExcludedBy(feature, entry))
							{
								result = false; decided = true; break;
							}
						}
					}
					if (decided) break;
				}
				if (!decided)
				{
					foreach (RuleSet ruleSet in ruleSets)
					{
						if (this.MatchesPlatform(platform, ruleSet.Pattern))
						{
							foreach (byte[] entry in ruleSet.Entries)
							{
								if (this.IsIncludedBy(feature, entry)) 
								{
									// The same expression decides every included feature; the
									// feature itself only selects whether it is evaluated.
									result = EvaluateExpression(); decided = true; break;
								}
							}
						}
						if (decided) break;
					}
				}
			}
			return(result);
		}

		/// <summary>
		/// The key is a quoted checksum token, a period, then the encoded body; position advances
		/// through ref parameters.
		/// </summary>
		private bool ReadLicense(byte[] data, int position)
		{
			// Read license
			bool result = false;
			if (this.ReadChecksum(data, ref position))
			{
				result = this.ReadBody(data, ref position);
			}
			return(result);
		}

		/// <summary>
		/// The token buffer is 255 bytes, so copying 50 bytes stays within both arrays.
		/// </summary>
		private bool ReadChecksum(byte[] data, ref int position)
		{
			// Read license checksum
			bool result = false;
			LexToken token = new LexToken();
			if (this.NextToken(data, ref position, token) && (token.Kind == (int)IGLexType.STRINGL))
			{
				System.Array.Copy((Array)(byte[])token.Data, 0, (Array)checksum, 0, checksum.Length);
				// The period must follow directly, since NextToken accepts no whitespace.
				if (this.NextToken(data, ref position, token) && (token.Kind == '.')) result = true;
			}
			return(result);
		}

		/// <summary>
		/// Decodes the body starting at position and writes the plain text back into data at the
		/// same place, so the parser then tokenizes plain text.
		/// </summary>
		private bool ReadBody(byte[] data, ref int position)
		{
			bool result = false;
			byte[] decoded = null;
			if (this.DecodeLicenseData(data, position, ref decoded))
			{
				// CopyString stops after the zero that ends decoded, so encoded bytes left beyond
				// it are never reached by the tokenizer.
				CopyString(data, position, decoded, 0);
				result = this.ParseRules(data, ref position);
			}
			else ImGearException.ThrowError(ImGearErrorCodes.NOT_LICENSED, "Licensing Error. Invalid license key.");
			return(result);
		}

		/// <summary>
		/// The rule table must parse before the expression is read; either failing makes
		/// ReadLicense return false.
		/// </summary>
		private bool ParseRules(byte[] data, ref int position)
		{
			bool result = false;
			if (this.ParseRuleTable(data, ref position))
			{
				result = this.ParseExpression(data, ref position);
			}
			return(result);
		}

		/// <summary>
		/// Parses the form [ {"p1","p2"}("e1","e2") , ... ] where each brace group names platform
		/// patterns and each paren group lists entries added to every pattern of its group.
		/// Example: [{"A","B"}("1","2")] gives sets A and B, each holding entries 1 and 2. Returns
		/// true only after the closing ].
		/// </summary>
		private bool ParseRuleTable(byte[] data, ref int position)
		{
			LexToken token = new LexToken();
			bool complete = false;
			bool failed = false;
			// Holds the rule set indices of one brace group, so a group may name at most 50
			// patterns.
			int [] indices = new int[50];
			int count;
			int i;
			if ((this.NextToken(data, ref position, token) && (token.Kind == '['))
				&& (this.NextToken(data, ref position, token)))
			{
				while (token.Kind == '{')
				{
					count = 0;
					if (this.NextToken(data, ref position, token) && (token.Kind == ((int)IGLexType.STRINGL)))
					{
						// Repeated patterns across groups map to the same RuleSet, so their
						// entries accumulate.
						indices[count] = this.FindOrAddRuleSet(token);count++;
						if (this.NextToken(data, ref position, token))
						{
							while (token.Kind == ',')
							{
								if (this.NextToken(data, ref position, token) && (token.Kind == (int)IGLexType.STRINGL))
								{
									indices[count] = this.FindOrAddRuleSet(token);count++;
									if (!this.NextToken(data, ref position, token)) {failed=false;break;}
								}
							}
						}
					}
					if (!failed)
					{
						if (((token.Kind == (int)'}') && this.NextToken(data, ref position, token)) && (token.Kind == '(')
							&& (this.NextToken(data, ref position, token)) && (token.Kind == (int)IGLexType.STRINGL))
						{
							i = 0;
							// Adds the current entry to each rule set named in the brace group.
							do {this.AddRuleEntry(token,indices[i]);i++;} while(i < count);
							if (this.NextToken(data, ref position, token))
							{
								while(token.Kind == ',')
								{
									if (this.NextToken(data, ref position, token) && (token.Kind == (int)IGLexType.STRINGL))
									{
										i = 0;
										do {this.AddRuleEntry(token,indices[i]);i++;} while(i < count);
										if (!this.NextToken(data, ref position, token)) {failed=true;break;}
									}
								}
							}
						}
					}
					if (!failed)
					{
						if (token.Kind == ')')
						{
							if (!this.NextToken(data, ref position, token))continue;
							if (token.Kind == ',')
							{
								// After a comma the next token should open another brace group,
								// which the while test checks.
								if (this.NextToken(data, ref position, token))continue;
								failed = true; break;
							}
							else if (token.Kind == ']') {complete = true; break;} 
							else {failed = true; break;}
						}
					}
					// Any path that neither continues nor reaches ] ends parsing as a failure.
					failed = true;break;
				}
			}
			return(complete);
		}

		/// <summary>
		/// Parses { term op term ... } and emits postfix with no precedence: terms combine left to
		/// right, so a|b&amp;c evaluates as (a|b)&amp;c.
		/// </summary>
		private bool ParseExpression(byte[] data, ref int position)
		{
			LexToken token = new LexToken(), operatorToken = new LexToken();
			bool result = false;
			bool failed = false;
			if (this.NextToken(data, ref position, token) && (token.Kind == '{'))
			{
				if (this.ParseTerm(data, ref position, token))
				{
					while ((token.Kind == '|') || (token.Kind == '&'))
					{
						// The operator is saved before ParseTerm overwrites token with the next
						// lookahead.
						int op = token.Kind;
						if (!this.ParseTerm(data, ref position, token)) {failed=true;break;}
						operatorToken.Kind = op;
						this.PushToken(operatorToken);
					}
					if (!failed && (token.Kind == '}')) result = true;
				}
			}
			return(result);
		}

		/// <summary>
		/// Accepts kinds HEXL through STRINGL (258 to 262), so an identifier (257) cannot be an
		/// argument; the next token is left in token as lookahead.
		/// </summary>
		private bool ParseArgument(byte[] data, ref int position, LexToken token)
		{
			bool result = false;
			if (this.NextToken(data, ref position, token) && (token.Kind >= (int)IGLexType.HEXL)
				&& (token.Kind <= (int)IGLexType.STRINGL))
			{
				this.PushToken(token);
				if (this.NextToken(data, ref position, token)) result = true;
			}
			return(result);
		}

		/// <summary>
		/// A call term is (NAME,arg,...) and emits its arguments, then an INTL argument count, then
		/// the name. Example: (VE,"1.0","2.5") emits "1.0", "2.5", the count 2 and VE. On return
		/// token holds the token after the closing parenthesis.
		/// </summary>
		private bool ParseTerm(byte[] data, ref int position, LexToken token)
		{
			bool result = false;
			bool failed = false;
			int argCount = 0;
			LexToken countToken = new LexToken();
			LexToken function = null;
			if (this.NextToken(data, ref position, token))
			{
				if (token.Kind == '!') result = this.ParseTerm(data, ref position, token);
				else if ((token.Kind == '(') && (this.NextToken(data, ref position, token)))
				{
					if (token.Kind == (int)IGLexType.IDENL)
					{
						// A copy is needed because token is reused for the following tokens and
						// would otherwise overwrite the name.
						function = token.Duplicate(); // clone token
						if (this.NextToken(data, ref position, token))
						{
							while (token.Kind == ',')
							{
								if (!this.ParseArgument(data, ref position, token)) {failed=true;break;}
								argCount++;
							}
						}
					}
					if ((!failed) && (token.Kind == ')'))
					{
						// Success needs a token after ), since the caller tests it for an operator
						// or the closing brace.
						if (this.NextToken(data, ref position, token)) result = true;
						// Store function
						countToken.Kind = (int)IGLexType.INTL;countToken.Data = argCount;
						this.PushToken(countToken);
						this.PushToken(function);
					}
				}
			}
			return(result);
		}

		/// <summary>
		/// Runs the postfix tokens on a fixed stack: literals and counts are pushed, a name pops
		/// its count and arguments and pushes the boolean result of its check, and | or &amp; folds
		/// the top two booleans. Example for VE with two arguments: the stack holds "1.0", "2.5",
		/// 2; the name pops the count, takes the two strings in their original order, and leaves
		/// one boolean.
		/// </summary>
		private bool EvaluateExpression()
		{
			IGLicStackItem[] stack = new IGLicStackItem[1024];
			int top=0;
			int argCount=0;
			byte[][] args=null;
			int i;
			RuleDelegate rule;
			bool oemChecked=false;
			bool result=false;
			byte[] arg;

			foreach (LexToken token in expressionTokens)
			{
				switch ((IGLexType)token.Kind)
				{
					case IGLexType.IDENL:
					{
						if (stack[top-1].m_Type == (int)IGLexType.INTL)
						{
							// The count sits just below the name, which ParseTerm guarantees by
							// pushing the count before the name.
							top--;if (top >= 0) {argCount = (int)(stack)[top].m_Value; args = new byte[argCount][];}
							else ImGearException.ThrowError(ImGearErrorCodes.INTERNAL_FAILURE, "", 0, 0);
							for (i = 0;i < argCount;i++) 
							{
								if ((top - argCount + i) >= 0)
								{
									// Arguments start argCount slots below the count, so args
									// keeps source order.
									arg = (byte[])stack[top-argCount+i].m_Value; // get argument, no clone
									args[i]=(byte[])arg.Clone();
								}
								else ImGearException.ThrowError(ImGearErrorCodes.INTERNAL_FAILURE, "", 0, 0);
							}
							top -= argCount; // pop all args
							rule = null;
							foreach (NamedRule named in namedRules)
							{
								if (StringEquals(named.Id, 0, (byte[])token.Data, 0))
								{
									rule = named.Rule; break;
								}
							}
							if (StringStartsWith((byte[])token.Data, 0, TextCodec.GetDefaultBytes(@"OEM"), 0, 0))
							{
								oemChecked = true;
							}
							// Each registered check either returns true or calls
							// ImGearException.ThrowError on a failed condition.
							if (rule != null)
							{
								result = rule(args);
							}
							else if (StringStartsWith((byte[])token.Data, 0, TextCodec.GetDefaultBytes(@"IN_"), 0, 3))
							{
								result = true;
							}
							else
							{
								ImGearException.ThrowError(ImGearErrorCodes.INTERNAL_FAILURE, "", 0, 0);
							}
							stack[top].m_Type = (int)IGLexType.BOOLL; 
							stack[top].m_Value = (bool)result; // push result
							top++;
						}
						break;
					}
					// All non-integer literal kinds are stored under the STRINGL type, since the
					// checks only see bytes.
					case IGLexType.HEXL:
					case IGLexType.DATEL:
					case IGLexType.FLOATL:
					case IGLexType.STRINGL:
						if (top<1024)
						{
							stack[top].m_Type = (int)IGLexType.STRINGL;
							stack[top++].m_Value = (object)token.Data;
						}
						else ImGearException.ThrowError(ImGearErrorCodes.INTERNAL_FAILURE, "", 0, 0);
						break;
					case IGLexType.INTL:
						if (top<1024)
						{
							stack[top].m_Type = (int)IGLexType.INTL;
							stack[top++].m_Value = (object)token.Data;
						}
						else ImGearException.ThrowError(ImGearErrorCodes.INTERNAL_FAILURE, "", 0, 0);
						break;
					case (IGLexType)'|':
					case (IGLexType)'&':
						// After the decrement, top names the right operand and top-1 the left one,
						// which receives the result.
						top--;
						if (top >= 1)
						{
							if ((((stack)[top-1].m_Type == (int)IGLexType.BOOLL) && ((stack)[top].m_Type == (int)IGLexType.BOOLL))) 
							{
								if (token.Kind == '|') stack[top-1].m_Value = (bool)stack[top-1].m_Value || (bool)stack[top].m_Value ;
								else stack[top-1].m_Value = (bool)stack[top-1].m_Value && (bool)stack[top].m_Value; 
							}
							else ImGearException.ThrowError(ImGearErrorCodes.INTERNAL_FAILURE, "", 0, 0);
						}
						else ImGearException.ThrowError(ImGearErrorCodes.INTERNAL_FAILURE, "", 0, 0);
						break;
				}
			} 

			// A well-formed expression leaves exactly one boolean on the stack.
			if (top==1)
			{
				if ((bool)stack[0].m_Value && !oemChecked && IsOEMLicense)
				{
					stack[0].m_Value = false;
				}
				result = (bool)stack[0].m_Value;
			}
			else ImGearException.ThrowError(ImGearErrorCodes.INTERNAL_FAILURE, "", 0, 0);
			return(result);
		}

		/// <summary>
		/// Each plain byte is encoded as two symbols, and three seed characters are hidden among
		/// them: at index 0, at index dataLength and fourth from the end, their slots refilled from
		/// the last three characters. Example: 20 encoded bytes give dataLength 9. The seed is the
		/// alphabet positions weighted 100, 10 and 1, so positions 3, 0 and 7 give 307; a character
		/// outside the alphabet contributes -1 times its weight.
		/// </summary>
		private bool DecodeLicenseData(byte[] data, int position, ref byte[] decoded)
		{
			// Read encoded data
			int length=StringLength(data, position), dataLength=(length/2)-1, i;
			byte[] indexChars = new Byte[4];
			byte[] symbols = new Byte[3*length];
			int seed, seedSquared, seedCubed;
			// encoded has one byte more than the text, so a zero always follows the copied text.
			byte[] keyStream = new byte[3*length], encoded = new byte[length+1];
			encoded[0] = 0;
			CopyString(encoded, 0, data, position);
			int encodedLength = StringLength(encoded, 0);
			/* Get index characters for decoding */
			indexChars[0] = encoded[0];indexChars[1] = encoded[dataLength];indexChars[2] = encoded[encodedLength-4];
			/* Erase index characters */
			encoded[0] = encoded[encodedLength-3];encoded[dataLength] = encoded[encodedLength-2];encoded[encodedLength-4] = encoded[encodedLength-1];
			seed = "QWERTYUIOPLKJHGFDSAZXCVBNMqwertyuioplkjhgfdsazxcvbnm1209356478".IndexOf((char)indexChars[0])*100+"QWERTYUIOPLKJHGFDSAZXCVBNMqwertyuioplkjhgfdsazxcvbnm1209356478".IndexOf((char)indexChars[1])*10+"QWERTYUIOPLKJHGFDSAZXCVBNMqwertyuioplkjhgfdsazxcvbnm1209356478".IndexOf((char)indexChars[2]);
			seedSquared = seed*seed;
			// In unchecked int arithmetic the cube wraps for any seed above 1290, since 1291 cubed
			// exceeds int.MaxValue.
			seedCubed = seedSquared*seed;
			this.DecodeSymbols(symbols, dataLength, seed, encoded);
			// Used as multiplier seed, start value seed squared (low 16 bits) and increment seed
			// cubed.
			this.GenerateKeyStream(seed, seedSquared, seedCubed, dataLength, keyStream);
			decoded=new Byte[dataLength+1];
			for (i=0;i<dataLength;i++)
			{
				// Rejects any decoded byte above 127, so the plain text must be 7-bit.
				decoded[i] = (byte)(symbols[i]^keyStream[i]);
				if (decoded[i]>127 || decoded[i]<0)
				{
					ImGearException.ThrowError(ImGearErrorCodes.NOT_LICENSED, "Licensing Error. Invalid license key.");
					return(false);
				}
			}
			decoded[i]=0;
			return(true);
		}

		/// <summary>
		/// Builds a low-nibble and a high-nibble table of 16 symbols each, drawn from the alphabet
		/// by a key stream seeded from seed and the alphabet byte sum. Each output byte takes the
		/// low nibble from the table position of the first symbol of its pair and the high nibble
		/// from that of the second. Example: a pair whose symbols sit at position 5 of the low
		/// table and 2 of the high table gives 0x25.
		/// </summary>
		private void DecodeSymbols(byte[] output, int count, int seed, byte[] input)
		{
			// Decode pairs of symbols from input into one byte each of output
			int i, j, k, pick;
			byte[] alphabet = TextCodec.GetDefaultBytes("");
			int remaining = alphabet.Length;
			byte[] lowSymbols = new Byte[16];
			byte[] highSymbols = new Byte[16];
			byte[] keyStream = new Byte[32];
			int multiplier, start, increment;
			// One extra byte leaves room for the zero that CopyString copies.
			byte[] pool = new Byte[(remaining)+1];
			int alphabetSum = ByteSum(alphabet);

			multiplier = seed^alphabetSum;
			start = seed&alphabetSum;
			increment = seed|alphabetSum;
			CopyString(pool, 0, alphabet, 0);
			this.GenerateKeyStream(multiplier, start, increment, 32, keyStream);
			for (i=0;i<16;i++)
			{
				pick = keyStream[i]%remaining;
				// Each draw moves the last remaining pool byte into the chosen slot, so the 32
				// draws take 32 distinct pool positions.
				lowSymbols[i] = pool[pick];pool[pick] = pool[remaining=remaining-1];
				pick = keyStream[16+i]%remaining;
				highSymbols[i] = pool[pick];pool[pick] = pool[remaining=remaining-1];
			}
			int lowCount = lowSymbols.Length, highCount=highSymbols.Length;
			// Cleared first because the high nibble is ORed in and an unmatched symbol leaves its
			// nibble untouched.
			Array.Clear(output, 0, output.Length);
			for (i=0,j=0;i<count;i++)
			{
				for (k=0;k<lowCount;k++)
				{
					if (lowSymbols[k]==input[j]) {output[i] = (byte)k; break;}
				}
				for (k=0;k<highCount;k++)
				{
					if (highSymbols[k]==input[j+1]) {output[i] |= (byte)(k<<4); break;}
				}
				j += 2;
			}
		}

		/// <summary>
		/// Linear congruential generator: value becomes (multiplier*value + increment) mod 65535,
		/// starting from the low 16 bits of seed, and each output byte is the low byte of the
		/// value. Example: multiplier 3, seed 5, increment 7 give 22, then 73.
		/// </summary>
		private void GenerateKeyStream(int multiplier, int seed, int increment, int count, byte[] output)
		{
			// Fill output with a linear congruential key stream
			int i; ushort value = (ushort)seed;
			for(i=0;i<count;i++)
			{
				// The int product may wrap for large inputs and yield a negative remainder, which
				// the ushort cast then wraps again.
				value=(ushort)((multiplier*value+increment)%65535);output[i]=(byte)(value%256);
			}
		}

		/// <summary>
		/// Returns the index of the set whose pattern equals the token, or appends a new set, whose
		/// index then equals the old count.
		/// </summary>
		private int FindOrAddRuleSet(LexToken token)
		{
			// Find the idx in encoded array of the specified license identifier
			int index,count=ruleSets.Count;
			for (index=0;index<count;index++)
			{
				RuleSet ruleSet = (RuleSet)ruleSets[index];
				if (StringEquals(ruleSet.Pattern, 0, (byte[])token.Data, 0)) break;
			}
			if (index==count)
			{
				RuleSet added = new RuleSet();
				added.Entries = new ArrayList();
				// Capacity only preallocates; more entries may still be added.
				added.Entries.Capacity = 10;
				added.Pattern = (byte[])((byte[])token.Data).Clone(); // clone
				ruleSets.Add(added);
			}
			return(index);
		}

		/// <summary>
		/// Entries are cloned and appended without a duplicate check.
		/// </summary>
		private void AddRuleEntry(LexToken token, int index)
		{
			// Put value in map (pair) associating value with identifier
			byte[] value = null;
			RuleSet ruleSet = (RuleSet)ruleSets[index];
			value = (byte[])((byte[])token.Data).Clone(); // clone
			ruleSet.Entries.Add(value);
		}

		/// <summary>
		/// Stores a copy, since callers reuse the same token object for the next token.
		/// </summary>
		private void PushToken(LexToken token)
		{
			LexToken copy;
			copy = token.Duplicate(); // clone
			expressionTokens.Add(copy);
		}

		/// <summary>
		/// Reads one token starting at position. Digits and signs start numbers, letters start
		/// identifiers, a double quote starts a string, and one of ()[],|&amp;{}!. becomes a
		/// punctuation token; a zero or any other byte, including whitespace, returns false.
		/// </summary>
		private bool NextToken(byte[] data, ref int position, LexToken token)
		{
			// Get token from license string
			byte current;
			bool result = false;
			current = this.NextByte(data, ref position);
			// Bytes are unsigned, so this only catches the zero terminator.
			if (current <= 0) return false;
			if (this.IsDigit(current) || current=='-' || current=='+') 
				result = this.ReadNumber(data, ref position, token, current);
			else if (this.IsLetter(current))
				result = this.ReadIdentifier(data, ref position, token, current);
			else if (current == '"')
				result = this.ReadQuotedString(data, ref position, token, current);
			else
			{
				String symbols="()[],|&{}!.";

				if (this.ContainsChar(symbols, current))
				{
					// Punctuation tokens use their byte value as Kind, always below the IGLexType
					// range.
					token.Kind=current;
					result=true;
				}
			}
			return(result);
		}

		/// <summary>
		/// Sets position to zero and returns true.
		/// </summary>
		private bool ResetPosition(ref int position)
		{
			position = 0;
			return(true);
		}

		/// <summary>
		/// A changed key therefore discards both the queued and the validated features.
		/// </summary>
		private void ResetLicense()
		{
			// Reset license
			expressionTokens.Clear();
			ruleSets.Clear();
			validatedLicenses.Clear();
			pendingLicenses.Clear();
		}

		/// <summary>
		/// Reads a number-like token and stores it as text with kind STRINGL. Accepted forms are
		/// integers, decimals such as 1.5, dates of form dd/mm/yyyy, hex such as 0x1F, and digits
		/// followed by M or H and more digits. Example: 31/12/2030 gives day, month and year at
		/// offsets 0, 3 and 6, which CheckExpiration reads.
		/// </summary>
		private bool ReadNumber(byte[] data, ref int position, LexToken token, byte first)
		{
			bool result = false;
			byte current;
			byte[] buffer = new Byte[255];
			int length=0;
			byte[] value = new Byte[255];

			token.Kind = (int)IGLexType.STRINGL;
			buffer[length++] = first;
			current = this.NextByte(data, ref position);
			// Stops one short of the buffer limit so a terminating zero still fits.
			for (;((current > 0) && this.IsDigit(current) && (length < MaxTokenLength-1)); current = this.NextByte(data, ref position)) buffer[length++] = current;
			if (current == '.') // floating point
			{
				buffer[length++] = current;
				current = this.NextByte(data, ref position);
				for (; ((current > 0) && this.IsDigit(current) && (length < MaxTokenLength-1)); current = this.NextByte(data, ref position)) buffer[length++] = current;
				if ((current > 0) && !this.IsDigit(current) && (length < MaxTokenLength))
				{
					buffer[length] = (byte)0;
					System.Array.Copy((Array)buffer,0,(Array)value,0,length+1);
					// Steps back so the byte that ended the number is read again as the next
					// token.
					position = position-1;
					result = true;
				}
			} 
			else if ((current == '/') && (length == 2)) // Date
			{
				buffer[length++] = current;
				current = this.NextByte(data, ref position);
				// Together with the next test this needs two month digits: a non-digit fails both.
				if ((current > 0) && this.IsDigit(current)) {buffer[length++]=current; current = this.NextByte(data, ref position);}
				if ((current > 0) && this.IsDigit(current))
				{
					buffer[length++]=current;
					current = this.NextByte(data, ref position);
					if (current == '/')
					{
						int digits=0;
						buffer[length++] = current;
						current = this.NextByte(data, ref position);
						for (;((current > 0) && this.IsDigit(current) && digits<4); current = this.NextByte(data, ref position), digits++) buffer[length++] = current;
						// The year needs four digits; the byte after them is pushed back.
						if (digits == 4)
						{
							buffer[length] = (byte)0;
							System.Array.Copy((Array)buffer,0,(Array)value,0,length+1);
							position = position-1;
							result = true;
						}
					}
				}
			} 
			else if (current == 'x') // Hex
			{
				buffer[length++] = current;
				current = this.NextByte(data, ref position);
				for (; ((current > 0) && (this.IsDigit(current) || (current >= 'a' && current <= 'f') || 
					(current >= 'A' && current <= 'F')) && (length < MaxTokenLength-1)); current = this.NextByte(data, ref position)) buffer[length++] = current;
				if (length < MaxTokenLength)
				{
					buffer[length] = (byte)0;
					System.Array.Copy((Array)buffer,0,(Array)value,0,length+1);
					position = position-1;
					result = true;
				}
			}
			else if ((current == 'M') || (current == 'H'))
			{ // MAC - Media Access Control, H - HD Serial Number
				buffer[length++] = current;
				current = this.NextByte(data, ref position);
				for (; ((current > 0) && this.IsDigit(current) && (length < MaxTokenLength-1)); current = this.NextByte(data, ref position)) buffer[length++] = current;
				if (length < MaxTokenLength)
				{
					buffer[length] = (byte)0;
					System.Array.Copy((Array)buffer,0,(Array)value,0,length+1);
					position = position-1;
					result = true;
				}
			}
			else
			{
				// A plain integer succeeds only when a non-zero, non-digit byte follows, so a
				// number cannot end the data.
				if ((current > 0) && !this.IsDigit(current) && (length < MaxTokenLength))
				{
					buffer[length] = (byte)0;
					System.Array.Copy((Array)buffer,0,(Array)value,0,length+1);
					position = position-1;
					result = true;
				}
			}
			token.Data = value; // set value
			return(result);
		}

		/// <summary>
		/// An identifier is a letter followed by letters, digits or underscores. It fails when the
		/// data ends right after the first letter or right after the identifier, since the ending
		/// byte must be non-zero; that byte is pushed back for NextToken.
		/// </summary>
		private bool ReadIdentifier(byte[] data, ref int position, LexToken token, byte first)
		{
			int length = 0;
			bool result=false;
			byte current;
			byte[] buffer = new Byte[255];

			token.Kind = (int)IGLexType.IDENL;
			buffer[length]=first;
			current = this.NextByte(data, ref position);
			if (current == 0) return(false);
			while((current>0) && (
				(this.IsDigit(current)) || (this.IsLetter(current)) || current=='_') // integer, letter or underscore
				&& (length < MaxTokenLength-1))
			{
				buffer[++length] = current;
				current = this.NextByte(data, ref position);
			}
			if ((current >0 ) && (length < MaxTokenLength-1) && (!this.IsDigit(current)) && (!this.IsLetter(current)))
			{
				buffer[++length] = (byte)0;
				position = position-1;
				result = true;
			}
			token.Data = buffer; // set value
			return(result);
		}

		/// <summary>
		/// Reads bytes up to the closing quote with no escapes; the quote is consumed, and up to
		/// 254 content bytes fit before the zero.
		/// </summary>
		private bool ReadQuotedString(byte[] data, ref int position, LexToken token, byte first)
		{
			int length = 0;
			bool result = false;
			byte current = this.NextByte(data, ref position);

			token.Kind = (int)IGLexType.STRINGL;
			byte[] buffer = new Byte[255];	
			while ((current != 0) && (current != '"') && (length < MaxTokenLength-1))
			{
				buffer[length++] = current;
				current = this.NextByte(data, ref position);
			}
			if (current == '"')
			{
				buffer[length++] = (byte)(0);
				result = true;
			}
			else
			{
				result = false;
			}
			token.Data = buffer; // set value
			return(result);
		}

		/// <summary>
		/// Returns the byte at position and advances unless it is zero, so the terminator repeats
		/// on every later call; data must hold a zero at or after position or indexing past the end
		/// throws IndexOutOfRangeException.
		/// </summary>
		private byte NextByte(byte[] data, ref int position)
		{
			byte current=data[position]; // return previous
			if (current != 0) position = position+1;
			return(current);
		}

		/// <summary>
		/// ASCII digits only.
		/// </summary>
		private bool IsDigit(byte value)
		{
			// Is it a digit?
			return((value >= '0') && (value <= '9'));
		}

		/// <summary>
		/// ASCII letters only.
		/// </summary>
		private bool IsLetter(byte value)
		{
			// Is it a letter?
			return(((value >= 'a') && (value <= 'z')) || ((value >= 'A') && (value <= 'Z')));
		}

		/// <summary>
		/// Compares each character's code with the byte value.
		/// </summary>
		private bool ContainsChar(String text, byte value)
		{
			// Used to check if 'value' is in 'text'
			foreach (char c in text.ToCharArray())
			{
				if (c == value) return(true);
			}
			return(false);
		}

		/// <summary>
		/// Copies bytes up to and including the first zero, bounded by the room in both arrays, so
		/// it may stop without writing a terminator.
		/// </summary>
		private static void CopyString(byte[] target, int targetIndex, byte[] source, int sourceIndex)
		{
			// Copy character bytes from source to target
			int from, to, i, count = Math.Min(source.Length-sourceIndex, target.Length-targetIndex);
			from = sourceIndex;to = targetIndex;
			for (i=0;i<count;i++)
			{
				if ((target[to] = source[from]) == (byte)0) return;
				from++;to++;
			}
		}

		/// <summary>
		/// Compares zero-terminated texts: first their lengths up to a zero or array end, then
		/// every byte up to the end of the shorter array, trailing bytes included. Example: {A,B,0}
		/// against {A,B} has length 2 on both sides and compares 2 bytes, so they match.
		/// </summary>
		private static bool StringEquals(byte[] first, int firstIndex, byte[] second, int secondIndex)
		{
			int matched=0;
			int i = firstIndex, j = secondIndex;
			// Fast compare
			if (StringLength(first, firstIndex) != StringLength(second, secondIndex)) return(false);
			// Standard compare
			int count = Math.Min(first.Length-firstIndex, second.Length-secondIndex);
			for (matched=0;matched<count;matched++)
			{
				if (first[i] != second[j]) break;
				i++;j++;
			}
			return(matched==count);
		}

		/// <summary>
		/// Returns true when the first count bytes agree, where count is maxLength cut to the room
		/// in both arrays; a count of zero always gives true.
		/// </summary>
		private static bool StringStartsWith(byte[] first, int firstIndex, byte[] second, int secondIndex, int maxLength)
		{
			// Limited byte comparison
			int matched=0;
			int i = firstIndex, j = secondIndex;
			int count = Math.Min(Math.Min(first.Length-firstIndex, second.Length-secondIndex), maxLength);
			for (matched=0;matched<count;matched++)
			{
				if (first[i] != second[j]) break;
				i++;j++;
			}
			return(matched == count);
		}

		/// <summary>
		/// Counts bytes before the first zero, or to the end of the array when there is none.
		/// </summary>
		private static int StringLength(byte[] data, int start)
		{
			// Get length of character byte string
			int total=data.Length, length=0, i=start;

			while (i < total)
			{
				if (data[i] == (byte)0) break;
				i++;length++;
			}
			return(length);
		}

		/// <summary>
		/// Sums the bytes before the first zero.
		/// </summary>
		private static int ByteSum(byte[] data)
		{
			int sum = 0;
			int length = LicenseValidator.StringLength(data, 0);

			for (int i = 0; i < length; i++)
			{
			    sum += data[i];
			}
			return sum;
		}

		/// <summary>
		/// Requires the first byte of args[0] to be the character 5 and reads the license type from
		/// args[1], offset 0, length 1.
		/// </summary>
		private bool CheckProductType(byte[][] args)
		{
			// Check product type
			char productCode='5';
			if (args.Length >= 2 && args[0] != null && args[0][0] == productCode && args[1] != null)
			{
				licenseType = (ImGearLicenseType)TextCodec.ParseInt(args[1], 0, 1);
				return(true);
			}
			ImGearException.ThrowError(ImGearErrorCodes.NOT_LICENSED, @"Licensing Error. The product is not licensed.");    	
			return(false);
		}

		/// <summary>
		/// Stores a copy of the first argument as the license ID.
		/// </summary>
		private bool CheckLicenseId(byte[][] args)
		{
			// Check license ID
			if (args.Length >= 1 && args[0] != null)
			{
				licenseId = (byte[])args[0].Clone();
				return(true);
			}
			ImGearException.ThrowError(ImGearErrorCodes.NOT_LICENSED, @"Licensing Error. Invalid license.");
			return(false);
		}

		/// <summary>
		/// Arguments are minimum and maximum major.minor versions. A missing minor means 0 for the
		/// minimum and int.MaxValue for the maximum, and both bounds are inclusive. Example: min 9
		/// and max 10 with version 10.3 passes, since 9 is below 10 and 10 equals 10 with any minor
		/// allowed.
		/// </summary>
		private bool CheckVersion(byte[][] args)
		{
			// Check product version
			if (args.Length >= 2)
			{
				char[] separators = ".".ToCharArray();
				string[] minVersion = TextCodec.GetDefaultString(args[0].Length,args[0],0).Split (separators);
				string[] maxVersion = TextCodec.GetDefaultString(args[1].Length,args[1],0).Split (separators);
				int minMajor = int.Parse (minVersion[0]), minMinor = (minVersion.Length > 1) ? int.Parse (minVersion[1]) : 0, maxMajor = int.Parse (maxVersion[0]), 
					maxMinor = (maxVersion.Length > 1) ? int.Parse (maxVersion[1]) : int.MaxValue;
				bool licensed = (minMajor < ImGearVersion.Major || (minMajor == ImGearVersion.Major && minMinor <= ImGearVersion.Minor));
				if (licensed) licensed = (maxMajor > ImGearVersion.Major || (maxMajor == ImGearVersion.Major && maxMinor >= ImGearVersion.Minor));
				if (licensed) return(true);
				ImGearException.ThrowError(ImGearErrorCodes.NOT_LICENSED, @"Licensing Error. The product version is not licensed.");
			}
			ImGearException.ThrowError(ImGearErrorCodes.NOT_LICENSED, @"Licensing Error. Invalid license.");
			return(false);
		}

		/// <summary>
		/// The argument is a dd/mm/yyyy date, the license being valid while that moment lies after
		/// the local DateTime.Now.
		/// </summary>
		private bool CheckExpiration(byte[][] args)
		{
			// days of license
			if (args.Length >= 1)
			{
				int length = StringLength(args[0], 0);
				if (length >= 10)
				{
                    //get current time zone and calculate differential
                    int cur_time_diff = 0;
                    TimeZone curTimeZone = System.TimeZone.CurrentTimeZone;
                    //get difference of between current time zone and UTC
                    cur_time_diff = curTimeZone.GetUtcOffset(new DateTime(1999, 1, 1)).Hours +5;
                    if (cur_time_diff < 0)
                        cur_time_diff = 0;
                    System.DateTime expiry = new System.DateTime(TextCodec.ParseInt(args[0],6,4),TextCodec.ParseInt(args[0],3,2),TextCodec.ParseInt(args[0],0,2),cur_time_diff,0,0);

					if (expiry > DateTime.Now) return(true);
				}
				ImGearException.ThrowError(ImGearErrorCodes.NOT_LICENSED, @"Licensing Error. Your evaluation license has expired. Please run DrariVan License Manager if you would like to get a new license.");
			}
			ImGearException.ThrowError(ImGearErrorCodes.NOT_LICENSED, @"Licensing Error. Invalid license.");
			return(false);
		}

		/// <summary>
		/// This check and the four time, process and instance checks after it accept any arguments.
		/// </summary>
		private bool CheckUseCount(byte[][] args)
		{
			// Uses number
			// We never restrict a deployment or evaluation license.
			return(true);
		}

		private bool CheckTimeRestriction(byte[][] args)
		{
			// Time restriction
			return(true);
		}

		private bool CheckProcessRestriction(byte[][] args)
		{
			// Process restriction
			return(true);
		}

		private bool CheckInstanceMaximum(byte[][] args)
		{
			// Instance maximum
			return(true);
		}

		private bool CheckInstanceMinimum(byte[][] args)
		{
			// Instance minimum
			return(true);
		}

		/// <summary>
		/// Queries Win32_NetworkAdapterConfiguration through WMI and returns the MAC of each
		/// IP-enabled adapter with its colons removed.
		/// </summary>
		public ArrayList GetMacAddresses() // mac address
		{
		    ArrayList macs = new ArrayList();
		    ManagementClass myUSBClass = new ManagementClass("Win32_NetworkAdapterConfiguration");
		    ManagementObjectCollection moc = myUSBClass.GetInstances();
		        foreach (ManagementObject mo in moc)
		        {
		            if (mo["IPEnabled"].ToString() == "True")
		            {
		                macs.Add(mo["MacAddress"].ToString().Replace(":", ""));
		            }
		        }
		return(macs);
		}

		/// <summary>
		/// Reads the volume serial number of the system drive through WMI and strips leading zeros
		/// before comparison.
		/// </summary>
		private string GetVolumeSerialNumber()
		{
			// hard disk serial number
			string result = string.Empty;
			string drives = System.Environment.ExpandEnvironmentVariables("%SystemDrive%");
			ManagementObject disk = new ManagementObject("Win32_Logicaldisk=\"" + drives + "\"");
			result = disk.Properties["Volumeserialnumber"].Value.ToString ();
			return result.TrimStart('0');
		}

		/// <summary>
		/// Each argument is a platform code (the current process's or the any-platform code), then
		/// H with a volume serial or M with a MAC. Hyphens and trailing zero characters are removed
		/// and the rest compared exactly, case included, with this machine's values; the first
		/// match returns true, otherwise ThrowError is called.
		/// </summary>
		private bool CheckMachine(byte[][] args)
		{
			for(int i=0;i<args.Length;i++)
			{
				String entry = TextCodec.GetDefaultString(args[i].Length,args[i],0);
				String platform = TextCodec.GetDefaultString(LIC_PLATFORM_DOTNET.Length,LIC_PLATFORM_DOTNET,0);
				String anyPlatform = TextCodec.GetDefaultString(platformAny.Length,platformAny,0);
				int offset=0;

				if (entry.StartsWith (platform)) offset = platform.Length;
				else if (entry.StartsWith (anyPlatform)) offset = anyPlatform.Length;
				if (offset > 0)
				{
					if (entry[offset] == 'H')
					{
						entry=entry.Substring(offset+1);
						entry=entry.Replace ("-", "");
						if (entry.TrimEnd('\0') == this.GetVolumeSerialNumber ()) return true;
					}
					else if (entry[offset] == 'M')
					{
						entry=entry.Substring(offset+1);
						entry=entry.Replace ("-", "");

						ArrayList macs = this.GetMacAddresses();
						foreach (String mac in macs) 
						{
							if (entry.TrimEnd('\0') == mac)
							{
								return(true);
							}

						}
					} 
				}
			}
			ImGearException.ThrowError(ImGearErrorCodes.NOT_LICENSED, @"Licensing Error. The product is not licensed for this machine.");
			return(true);
		}

		/// <summary>
		/// Needs exactly four arguments; for deployment licenses each is parsed as an unsigned
		/// integer and must equal the key set through SetSolutionKey, while other license types
		/// pass.
		/// </summary>
		private bool CheckSolutionKeys(byte[][] args)
		{
			// Solution keys
			if (args.Length == 4)
			{
				if (licenseType == ImGearLicenseType.DEPLOYMENT)
				{
					if (solutionKey1 == TextCodec.ParseUInt(args[0],0,StringLength(args[0],0)) && solutionKey2 == TextCodec.ParseUInt(args[1],0,StringLength(args[1],0)) &&
						solutionKey3 == TextCodec.ParseUInt(args[2],0,StringLength(args[2],0)) && solutionKey4 == TextCodec.ParseUInt(args[3],0,StringLength(args[3],0)))
					{
						return(true);
					}
					ImGearException.ThrowError(ImGearErrorCodes.NOT_LICENSED, @"Licensing Error. Invalid solution key.");    
				}
				else
				{
					return(true);
				}
			}
			ImGearException.ThrowError(ImGearErrorCodes.NOT_LICENSED, @"Licensing Error. Invalid license.");    
			return(false);
		}

		/// <summary>
		/// Accepts any arguments.
		/// </summary>
		private bool CheckExtension(byte[][] args)
		{
			return(true);
		}

		/// <summary>
		/// Passes when the flag byte in the first argument agrees with whether an OEM key is set;
		/// with no arguments the flag counts as off.
		/// </summary>
		private bool CheckOem(byte[][] args)
		{
			// Check for OEM license
			bool oem = false;

			if (args.Length > 0)
			{
				oem = (args[0][0] == (byte)0x31);
				if (oem == IsOEMLicense) return(true);
			}

			if (oem)
				ImGearException.ThrowError(ImGearErrorCodes.NOT_LICENSED, @"Licensing Error. Please use OEM licensing API with this license.");
			else
				ImGearException.ThrowError(ImGearErrorCodes.NOT_LICENSED, @"Licensing Error. Please do not use OEM licensing API with this license.");
			return(false);
		}

		/// <summary>
		/// Example: name Demo (4 bytes, no terminator) against a 255-byte buffer holding Demo then
		/// zeros gives length 4 on both sides and compares 4 bytes, so it matches.
		/// </summary>
		private bool CheckSolutionName(byte[][] args)
		{
			if (args.Length > 0 && args[0] != null)
			{
				if (StringEquals(TextCodec.GetDefaultBytes(solutionName), 0, args[0], 0)) // product id
				{
					return(true);
				}
				ImGearException.ThrowError(ImGearErrorCodes.NOT_LICENSED, @"Licensing Error. Invalid solution name.");    
			}
			ImGearException.ThrowError(ImGearErrorCodes.NOT_LICENSED, @"Licensing Error. Invalid license.");    
			return(false);
		}

		//**************************************************************
		//* struct IGLicStackItem
		//**************************************************************
		private struct IGLicStackItem
		{
			/// <summary>
			/// Holds an IGLexType value; m_Value is then a byte array, a boxed int or a boxed bool.
			/// </summary>
			public int m_Type;
			public Object m_Value;
		};

		//**************************************************************
		//* class LexToken
		//**************************************************************
		private class LexToken : ICloneable 
		{
			/// <summary>
			/// An IGLexType value or, for punctuation, the byte itself.
			/// </summary>
			public int Kind;
			public object Data;

			object ICloneable.Clone()
			{
				return this.Duplicate();
			}
			/// <summary>
			/// Copies byte arrays for identifiers and strings and the int for counts; other kinds,
			/// punctuation included, get null Data.
			/// </summary>
			public LexToken Duplicate()
			{
				LexToken copy = new LexToken();

				copy.Kind = Kind;
				switch ((IGLexType)Kind)
				{
					case IGLexType.IDENL:
						copy.Data = ((byte[])Data).Clone();
						break;
					case IGLexType.STRINGL:
						copy.Data = ((byte[])Data).Clone();
						break;
					case IGLexType.INTL:
						copy.Data = (int)Data;
						break;
					case IGLexType.HEXL:
						break;
				}
				return(copy);
			}
		}

        //**************************************************************
        //* class RegistryReader
        //**************************************************************
        private class RegistryReader
        {
            /// <summary>
            /// Walks path from root one segment at a time, opening keys read-only. A missing key is
            /// created, at the first level under root, deeper by reopening its parent writable, and
            /// every later segment is then created. At an existing last segment the value is read;
            /// a string value that is empty or absent is returned as null with the key reopened
            /// writable. The final key stays open in key for the caller, and any exception becomes
            /// a licensing error.
            /// </summary>
            public static void ReadRegistryValue(RegistryKey root, string path, string valueName, System.Type valueType, out object value, out RegistryKey key)
            {
                RegistryKey parent = null;
                RegistryKey current = null;
                RegistryKey child = null;
                int level;
                string[] parts;
                bool creating = false;

                // Use this if the function succeeds.
                value = null;
                key = null;

                try
                {
                    // Segments come from splitting on backslashes, so the path needs no leading or
                    // trailing backslash.
                    parts = path.Split('\\');
                    current = root;
                    level = 0;
                    while (level < parts.Length)
                    {
                        if (creating)
                        {
                            // Create
                            child = current.CreateSubKey(parts[level]);
                            if (child == null)
                            {
                                ImGearException.ThrowError(ImGearErrorCodes.NOT_LICENSED, string.Format("Licensing Error. Failure to obtain {0}\\{1} registry value.", path, valueName));
                            }

                            // If this isn't the last key lets move down the tree
                            current.Close();
                            current = child;
                            child = null;
                        }
                        else
                        {
                            // Try to get the key
                            child = current.OpenSubKey(parts[level]);
                            if (child == null)
                            {
                                if (level == 0)
                                {
                                    // No base key, so create it
                                    child = current.CreateSubKey(parts[0]);
                                    if (child == null)
                                    {
                                        ImGearException.ThrowError(ImGearErrorCodes.NOT_LICENSED, string.Format("Licensing Error. Failure to obtain {0}\\{1} registry value.", path, valueName));
                                    }

                                    // If this isn't the last key lets move down the tree
                                    current.Close();
                                    current = child;
                                    child = null;
                                }
                                else
                                {
                                    // If the sub key isn't present we need to alter the parent to be writable so we can create a new sub key.
                                    // Keep a pointer to the level before the current
                                    current.Close();
                                    current = null;

                                    // Writable parent
                                    child = parent.OpenSubKey(parts[level - 1], true);
                                    if (child == null)
                                    {
                                        ImGearException.ThrowError(ImGearErrorCodes.NOT_LICENSED, string.Format("Licensing Error. Failure to obtain {0}\\{1} registry value.", path, valueName));
                                    }
                                    parent.Close();
                                    parent = null;

                                    // Create sub key
                                    current = child.CreateSubKey(parts[level]);
                                    if (current == null)
                                    {
                                        ImGearException.ThrowError(ImGearErrorCodes.NOT_LICENSED, string.Format("Licensing Error. Failure to obtain {0}\\{1} registry value.", path, valueName));
                                    }
                                    child.Close();
                                    child = null;
                                }

                                // Create remaining sub keys
                                creating = true;
                            }
                            else
                            {
                                // Last item in path when make key is false
                                if (level == parts.Length - 1)
                                {
                                    if (level != 0)
                                    {
                                        parent.Close();
                                        parent = null;
                                    }

                                    // Get value	
                                    value = child.GetValue(valueName);

                                    if (valueType == null)
                                    {
                                        if (value == null)
                                        {
                                            value = "";
                                            current.Close();
                                            child.Close();
                                        }
                                        else
                                        {
                                            value = null;
                                        }
                                    }

                                    // Make sure we have the right type
                                    if (value != null)
                                    {
                                        try
                                        {
                                            // A long is requested as text to parse; a parse
                                            // failure is caught below and yields null.
                                            if (valueType.Equals(typeof(long)))
                                            {
                                                value = long.Parse((string)value);
                                            }
                                            // An empty string counts as a missing value.
                                            if (valueType.Equals(typeof(string)))
                                            {
                                                if ((string)value == "")
                                                {
                                                    value = null;
                                                }
                                            }
                                        }
                                        catch
                                        {
                                            value = null;
                                        }
                                    }

                                    if (value != null)
                                    {
                                        current.Close();
                                        child.Close();
                                    }
                                    else
                                    {
                                        // If the value isn't present reopen the key as writable
                                        child.Close();
                                        child = null;

                                        // Writable key
                                        child = current.OpenSubKey(parts[level], true);
                                        if (child == null)
                                        {
                                            ImGearException.ThrowError(ImGearErrorCodes.NOT_LICENSED, string.Format("Licensing Error. Failure to obtain {0}\\{1} registry value.", path, valueName));
                                        }
                                        current.Close();
                                        current = child;
                                    }
                                }
                                else
                                {
                                    // Close parent and move to next
                                    if (parent != null)
                                    {
                                        parent.Close();
                                    }

                                    parent = current;
                                    current = child;
                                    child = null;
                                }
                            }
                        }

                        level++;
                    }
                    // The caller owns this open key and must close it.
                    key = current;
                }
                catch (System.Exception ex)
                {
                    // Closes every handle still open before raising the licensing error.
                    if (parent != null)
                    {
                        parent.Close();
                    }
                    if (current != null)
                    {
                        current.Close();
                    }
                    if (child != null)
                    {
                        child.Close();
                    }

                    ImGearException.ThrowError(ImGearErrorCodes.NOT_LICENSED, "Licensing Error. " + ex.Message);
                }
            }
        }

        //************************************************************** 
        //* class Crc32	
        //**************************************************************
		private class Crc32
		{
			// Helper class to do a very CPU cheap CRC32 check
			public static uint[] CrcTable;
			/// <summary>
			/// Fills the table for the reflected CRC-32 polynomial 0xEDB88320, building it on first
			/// use.
			/// </summary>
			static void BuildTable()
			{
				// Generate CRC32 table
				CrcTable = new uint[256];
				{
					uint value;
					int index = 0;
					for (; index < 256; index++)
					{
						value = (uint)index;
						for (int bit = 0; bit < 8; bit++)
						{
							if ((value & 1) != 0)
							{
								value = 0xEDB88320 ^ (value >> 1);
							}
							else
							{
								value = value >> 1;
							}
						}
						CrcTable[index] = value;
					}
				}
			}

			/// <summary>
			/// Standard CRC-32 with initial value and final XOR of all ones; the bytes of 123456789
			/// give 0xCBF43926.
			/// </summary>
			public static uint ComputeCrc32(byte[] data)
			{
				// Calculate CRC32(data)
				uint crc = 0xffffffff;
				if (CrcTable == null) BuildTable();
				for (uint i = 0; i < data.Length; i++)
				{
					crc = CrcTable[(crc ^ data[i]) & 0xff] ^ (crc >> 8);
				}
				return(crc ^ 0xffffffff);
			}

		};

		//**************************************************************
		//* class RuleSet 
		//**************************************************************
		private class RuleSet
		{
			/// <summary>
			/// Pattern is a platform code from a brace group; Entries are the feature texts listed
			/// after it.
			/// </summary>
			public byte[] Pattern;
			public ArrayList Entries;
		};

		//**************************************************************
		//* class NamedRule
		//**************************************************************
		private class NamedRule
		{
			/// <summary>
			/// Stored without a terminator; StringEquals still matches the zero-padded token
			/// buffers because it compares only as far as the shorter array.
			/// </summary>
			public byte[] Id;
			public RuleDelegate Rule;
			public NamedRule(string FuncID, RuleDelegate FuncPtr)
			{
				Id = TextCodec.GetDefaultBytes(FuncID);
				Rule = FuncPtr;
			}
		}
	}
}
/* end file */
