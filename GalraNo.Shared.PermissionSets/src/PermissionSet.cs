/*
 * Stores permissions as rows of 250 short values: four fixed system rows, plus template rows added
 * on demand. A slot holds 64 for no permission, with the view, add, update, delete and print bits
 * added on top. Read as a character, a slot is '@' for none and 'C' (67) for view plus add. Token
 * and check methods take a flat index, split into row index/250 and slot index%250, while the
 * merge and string methods take a row number directly. Strings come in through
 * MergePermissionString (bitwise OR) or MergeOverRides (replace), and go back out through
 * GetPermissionString.
 */
using System;
using System.Collections;

namespace GalraNo.Shared.PermissionSets
{
	/// <summary>
	/// Only SYSTEM_TOKEN selects the system rows; in every method here, the other two values both
	/// select template rows.
	/// </summary>
	public enum PERMISSION_TOKEN_TYPE
	{
		SYSTEM_TOKEN = 0,
		TEMPLATE_TOKEN = 1,
		DOCUMENT_TOKEN = 2
	}

	public class PermissionSet
	{
		const long DEFAULT_MAX_STRING = 255;
		const int SYSTEM_TOKEN_SIZE = 1000;
		const int TEMPLATE_TOKEN_SIZE = 4000;
		const int TOKEN_STRING_SIZE = 250;
		const short CLEARED_TOKEN = 49;
		const short NO_PERMISSION_TOKEN = 64;
		const short VIEW_BITFIELD = 1;
		const short ADD_BITFIELD = 2;
		const short UPDATE_BITFIELD = 4;
		const short DELETE_BITFIELD = 8;
		const short PRINT_BITFIELD = 16;
		/// <summary>Permission strings a group holds: the system strings, then the template strings.</summary>
		public const int MAX_GROUP_PERMISSIONS = (SYSTEM_TOKEN_SIZE + TEMPLATE_TOKEN_SIZE) / TOKEN_STRING_SIZE;

		int m_nTemplateTokenSize;
		/// <summary>
		/// Always four rows of 251 slots, of which the first 250 are used, covering flat indexes 0
		/// to 999.
		/// </summary>
		ArrayList m_szSystemTokens = new ArrayList();
		/// <summary>
		/// Starts empty, and the merge methods append rows filled with 64 until the requested row
		/// exists. Reading a row not yet added throws ArgumentOutOfRangeException.
		/// </summary>
		ArrayList m_pszTemplateTokens = new ArrayList();

		public PermissionSet()
		{
			m_szSystemTokens.Add(new short[TOKEN_STRING_SIZE + 1]);
			m_szSystemTokens.Add(new short[TOKEN_STRING_SIZE + 1]);
			m_szSystemTokens.Add(new short[TOKEN_STRING_SIZE + 1]);
			m_szSystemTokens.Add(new short[TOKEN_STRING_SIZE + 1]);

			short[] TempArray;
			for (int i = 0; i <= 3; ++i)
			{
				TempArray = (short[])m_szSystemTokens[i];
				for (int j = 0; j <= TOKEN_STRING_SIZE - 1; ++j)
				{
					TempArray[j] = NO_PERMISSION_TOKEN;
				}
			}
		}

		public string GetToken(PERMISSION_TOKEN_TYPE TokenType, short Index)
		{
			short[] TokenArray;
			// Flat index 260 gives row 1, slot 10. The slot comes back as a decimal string such as
			// "64".
			int nArrayIndex = (int)(Index / TOKEN_STRING_SIZE);
			int nTokenIndex = Index % TOKEN_STRING_SIZE;

			if (TokenType == PERMISSION_TOKEN_TYPE.SYSTEM_TOKEN)
			{
				TokenArray = (short[])m_szSystemTokens[nArrayIndex];
			}
			else
			{
				TokenArray = (short[])m_pszTemplateTokens[nArrayIndex];
			}

			return TokenArray[nTokenIndex].ToString();
		}

		public void UpdateToken(PERMISSION_TOKEN_TYPE TokenType, short Index, string TokenValue)
		{
			short[] TokenArray;
			int nArrayIndex = (int)(Index / TOKEN_STRING_SIZE);
			int nTokenIndex = Index % TOKEN_STRING_SIZE;

			if (TokenType == PERMISSION_TOKEN_TYPE.SYSTEM_TOKEN)
			{
				TokenArray = (short[])m_szSystemTokens[nArrayIndex];
				// TokenValue is parsed as a decimal number, the same form GetToken returns. Values
				// outside the short range throw OverflowException.
				TokenArray[nTokenIndex] = Convert.ToInt16(TokenValue);
				m_szSystemTokens[nArrayIndex] = TokenArray;
			}
			else
			{
				TokenArray = (short[])m_pszTemplateTokens[nArrayIndex];
				TokenArray[nTokenIndex] = Convert.ToInt16(TokenValue);
				m_pszTemplateTokens[nArrayIndex] = TokenArray;
			}
		}

		public bool ViewPermission(PERMISSION_TOKEN_TYPE TokenType, long index)
		{
			return this.CheckPermission(VIEW_BITFIELD, TokenType, index);
		}

		public bool AddPermission(PERMISSION_TOKEN_TYPE TokenType, long index)
		{
			return this.CheckPermission(ADD_BITFIELD, TokenType, index);
		}

		public bool DeletePermission(PERMISSION_TOKEN_TYPE TokenType, long index)
		{
			return this.CheckPermission(DELETE_BITFIELD, TokenType, index);
		}

		public bool PrintPermission(PERMISSION_TOKEN_TYPE TokenType, long index)
		{
			return this.CheckPermission(PRINT_BITFIELD, TokenType, index);
		}

		public bool UpdatePermission(PERMISSION_TOKEN_TYPE TokenType, long index)
		{
			return this.CheckPermission(UPDATE_BITFIELD, TokenType, index);
		}

		private bool CheckPermission(short sFunctionType, PERMISSION_TOKEN_TYPE TokenType, long index)
		{
			bool bReturn = false;
			short[] TokenArray;
			int nArrayIndex = (int)(index / TOKEN_STRING_SIZE);
			int nTokenIndex = (int)(index % TOKEN_STRING_SIZE);

			if (TokenType == PERMISSION_TOKEN_TYPE.SYSTEM_TOKEN)
			{
				TokenArray = (short[])m_szSystemTokens[nArrayIndex];
			}
			else
			{
				TokenArray = (short[])m_pszTemplateTokens[nArrayIndex];
			}

			// Every bit of the mask must be set. Slot 67 passes view (1) and add (2) but fails
			// update (4), and 64 fails every check.
			if ((TokenArray[nTokenIndex] & sFunctionType) == sFunctionType)
			{
				bReturn = true;
			}
			else
			{
				bReturn = false;
			}

			return bReturn;
		}

		public void MergePermissionString(long nIndex, PERMISSION_TOKEN_TYPE PermissionType, string bstrPermissionString)
		{
			short[] TempArray = new short[TOKEN_STRING_SIZE + 1];
			short[] PermissionTemplate;

			// Copy over the string. Convert to an array of chars
			char[] Permissions = bstrPermissionString.ToCharArray();
			for (int i = 0; i <= (Permissions.Length - 1); ++i)
			{
				// A string longer than 251 characters throws here, and positions past its end stay
				// 0.
				TempArray[i] = (short)Permissions[i];
			}

			if (PermissionType != PERMISSION_TOKEN_TYPE.SYSTEM_TOKEN)
			{
				// nIndex is a row number here, not a flat index. For example, nIndex 2 with an
				// empty list appends rows 0, 1 and 2.
				while (nIndex > m_pszTemplateTokens.Count - 1)
				{
					short[] NoPermissions = new short[TOKEN_STRING_SIZE + 1];
					for (int j = 0; j <= (TOKEN_STRING_SIZE - 1); ++j)
					{
						NoPermissions[j] = NO_PERMISSION_TOKEN;
					}
					m_pszTemplateTokens.Add(NoPermissions);
				}
			}

			if (PermissionType == PERMISSION_TOKEN_TYPE.SYSTEM_TOKEN)
			{
				PermissionTemplate = (short[])m_szSystemTokens[(int)nIndex];
			}
			else
			{
				PermissionTemplate = (short[])m_pszTemplateTokens[(int)nIndex];
			}

			//logic being that one or the other is NO permission and hence the process is the 
			//inverse of what we usually expect. To keep it consistent though, we still use the 
			//Bitwise Or operator, and add NO_PERMISSION_TOKEN back to the incoming permission 
			//value in order to keep the result in the normal range.
			for (int i = 0; i <= TOKEN_STRING_SIZE - 1; ++i)
			{
				// Reduces to (old - 64) | new. Old 'A' (65) and new 'B' (66) give 1 | 66 = 67,
				// meaning view plus add. A slot past the end of the incoming string gets old - 64,
				// so 65 becomes 1.
				PermissionTemplate[i] = (short)((PermissionTemplate[i] - NO_PERMISSION_TOKEN) | (TempArray[i] - NO_PERMISSION_TOKEN + NO_PERMISSION_TOKEN));
			}
		}

		public string GetPermissionString(short nIndex, PERMISSION_TOKEN_TYPE PermissionType)
		{
			short[] PermissionTemplate;
			string bstrPermissionString = "";

			if (PermissionType == PERMISSION_TOKEN_TYPE.SYSTEM_TOKEN)
			{
				PermissionTemplate = (short[])m_szSystemTokens[nIndex];
			}
			else
			{
				PermissionTemplate = (short[])m_pszTemplateTokens[nIndex];
			}

			for (int i = 0; i <= TOKEN_STRING_SIZE - 1; ++i)
			{
				// Turns each of the 250 slots back into one character, giving a string in the same
				// form the merge methods read.
				bstrPermissionString = bstrPermissionString + Convert.ToChar(PermissionTemplate[i]);
			}

			return bstrPermissionString;
		}

		public void MergeOverRides(long nIndex, PERMISSION_TOKEN_TYPE PermissionType, string bstrPermissionString)
		{
			short[] TempArray = new short[TOKEN_STRING_SIZE + 1];
			short[] PermissionTemplate;

			char[] Permissions = bstrPermissionString.ToCharArray();
			for (int i = 0; i <= (Permissions.Length - 1); ++i)
			{
				TempArray[i] = (short)Permissions[i];
			}

			if (PermissionType != PERMISSION_TOKEN_TYPE.SYSTEM_TOKEN)
			{
				while (nIndex > m_pszTemplateTokens.Count - 1)
				{
					short[] NoPermissions = new short[TOKEN_STRING_SIZE + 1];
					for (int j = 0; j <= (TOKEN_STRING_SIZE - 1); ++j)
					{
						NoPermissions[j] = NO_PERMISSION_TOKEN;
					}
					m_pszTemplateTokens.Add(NoPermissions);
				}
			}

			if (PermissionType == PERMISSION_TOKEN_TYPE.SYSTEM_TOKEN)
			{
				PermissionTemplate = (short[])m_szSystemTokens[(int)nIndex];
			}
			else
			{
				PermissionTemplate = (short[])m_pszTemplateTokens[(int)nIndex];
			}

			for (int i = 0; i <= TOKEN_STRING_SIZE - 1; ++i)
			{
				// A '1' (49) keeps the existing slot. Any other value replaces it, including the 0
				// that fills positions past the end of a short string.
				if (TempArray[i] != CLEARED_TOKEN)
				{
					PermissionTemplate[i] = TempArray[i];
				}
			}
		}

		public void ClearPermissions()
		{
			//System Permissions
			short[] TempArray;
			// Rows are reset in place, so the template list keeps its count.
			for (int i = 0; i <= 3; ++i)
			{
				TempArray = (short[])m_szSystemTokens[i];
				for (int j = 0; j <= TOKEN_STRING_SIZE - 1; ++j)
				{
					TempArray[j] = NO_PERMISSION_TOKEN;
				}
			}

			//Template Permissions
			for (int i = 0; i <= m_pszTemplateTokens.Count - 1; ++i)
			{
				TempArray = (short[])m_pszTemplateTokens[i];
				for (int j = 0; j <= TOKEN_STRING_SIZE - 1; ++j)
				{
					TempArray[j] = NO_PERMISSION_TOKEN;
				}
			}
		}

		public bool OperationAllowed(long index)
		{
			bool bReturn = false;
			short[] TokenArray;
			int nArrayIndex = (int)(index / TOKEN_STRING_SIZE);
			int nTokenIndex = (int)(index % TOKEN_STRING_SIZE);

			// Only system indexes 0 to 999 are checked; any template index returns false.
			if (index < SYSTEM_TOKEN_SIZE)
			{
				TokenArray = (short[])m_szSystemTokens[nArrayIndex];

				// Any value above 64 counts as allowed, so a slot with any bit added to the base
				// passes.
				if (TokenArray[nTokenIndex] > NO_PERMISSION_TOKEN)
				{
					bReturn = true;
				}
				else
				{
					bReturn = false;
				}
			}

			return bReturn;
		}
	}
}
