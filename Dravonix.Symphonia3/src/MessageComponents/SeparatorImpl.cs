/*
 * Carries the live state of one separator while a message is parsed: its current value, initiator,
 * terminator and replacement strings, plus processed, defined and default-value flags. When the
 * definition's Type lacks the Changes bit, setting Value also sets Initiator and Terminator, and
 * setting Replacement also sets ReplacementTerminator. With the bit set, initiator and terminator
 * are fixed from the definition at construction.
 */
using System;
using Dravonix.Symphonia3.Diagnostics;
using Dravonix.Symphonia3.Definition;

namespace Dravonix.Symphonia3.MessageComponents
{
	/// <summary>
	/// Objects of this type serve as an internal separator marker during parsing
	/// </summary>
	internal sealed class SeparatorImpl
	{
		internal bool Processed
		{
			get{return m_bProcessed;}
			set{m_bProcessed=value;}
		}

		internal bool RetrieveDefaultValue
		{
			get{return m_bRetrieveDefaultValue;}
			set{m_bRetrieveDefaultValue=value;}
		}

		internal string Value
		{
			get{return m_sValue;}
			set{
				m_sValue=value;
				// Without Changes, setting Value to "|" makes Initiator and Terminator "|" as
				// well; with Changes they keep the definition's strings.
				if((m_separatorDefn.Type & SeparatorDefn.SeparatorUsage.Changes)==0)
				{
					this.m_sInit=value;
					this.m_sTerm=value;
				}
			}
		}
 
		internal string Initiator
		{
			get{return m_sInit;}
		}

		internal string Terminator
		{
			get{return m_sTerm;}
		}

		internal string Replacement
		{
			get{return m_sReplacement;}
			set{
				m_sReplacement=value;
				if((m_separatorDefn.Type & SeparatorDefn.SeparatorUsage.Changes)==0)
					this.m_sReplacementTerminator=value;
			}
		}
		
		internal string ReplacementTerminator
		{
			get{return m_sReplacementTerminator;}			
			set{m_sReplacementTerminator=value;}
		}

		internal SeparatorDefn Defn
		{
			get {return m_separatorDefn;}
		}

		internal bool Defined
		{
			get{return m_bDefined;}			
			set{m_bDefined=value;}
		}

		/// <summary>
		/// Every string starts empty rather than null, and RetrieveDefaultValue starts true.
		/// </summary>
		internal  SeparatorImpl(SeparatorDefn sepDefn)
		{
			this.m_separatorDefn = sepDefn;
			this.m_bProcessed=false;
			this.m_bRetrieveDefaultValue=true;
			this.m_sValue=this.m_sReplacement=this.m_sInit=this.m_sTerm=this.m_sReplacementTerminator="";
			this.m_bDefined=false;
			if((m_separatorDefn.Type & SeparatorDefn.SeparatorUsage.Changes)!=0)
			{
				this.m_sInit=this.m_separatorDefn.Initiator;
				this.m_sTerm=this.m_separatorDefn.Terminator;
			}
		}		

		internal SeparatorImpl(SeparatorImpl copy)
		{
			copySeparator(copy);
		}

		/// <summary>
		/// Copies every field and shares the same SeparatorDefn reference; the copy's value strings
		/// can then be changed on their own.
		/// </summary>
		internal void copySeparator(SeparatorImpl copy)
		{			
			this.m_bProcessed=		copy.m_bProcessed;
			this.m_bRetrieveDefaultValue =		copy.m_bRetrieveDefaultValue;
			this.m_sValue=					copy.m_sValue;
			this.m_sInit=					copy.m_sInit;
			this.m_sTerm=					copy.m_sTerm;
			this.m_sReplacement=			copy.m_sReplacement;
			this.m_sReplacementTerminator=	copy.m_sReplacementTerminator;
			this.m_separatorDefn=			copy.m_separatorDefn;
			this.m_bDefined=				copy.m_bDefined;
		}

		

		private bool m_bProcessed;
		private bool m_bRetrieveDefaultValue;
		private string m_sValue;
		private string m_sInit;
		private string m_sTerm;
		private string m_sReplacement;
		private string m_sReplacementTerminator;

		private SeparatorDefn m_separatorDefn;
		private bool m_bDefined;
	}
}
