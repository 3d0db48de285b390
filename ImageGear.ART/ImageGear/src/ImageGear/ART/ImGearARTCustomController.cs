/*
 * Keeps one process-wide map from a user type string to a custom mark Type, filled by
 * RegisterCustomMark and queried by GetCustomMark, which returns null for unknown keys.
 */
using System;
using System.Collections.Generic;
using ImageGear.ART;

namespace ImageGear.ART
{
	public abstract class ImGearARTCustomController
	{
		static Dictionary<string, Type> _dictionary = new Dictionary<string, Type>();

        protected ImGearARTCustomController()
        {
        }

        public static void RegisterCustomMark(string userType, Type customMarkType)
		{
			// Dictionary.Add throws ArgumentException when the userType is already registered.
			_dictionary.Add(userType, customMarkType);
		}

        public static Type GetCustomMark(string userType)
		{
			if (_dictionary.ContainsKey(userType))
				return _dictionary[userType];
			else
				return null;
		}

	}
}
