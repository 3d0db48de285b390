using System;
using System.Collections;
using System.ComponentModel;
using System.Globalization;
using GalraNo.DataAccess;

namespace GalraNo.EMR.Dialogs.Popups
{
	/// <summary>
	/// Lets the property grid show a quadrant by its name and pick one from the quadrant list.
	/// </summary>
	public class QuadrantNameConverter : TypeConverter
	{
		public override bool GetStandardValuesSupported(ITypeDescriptorContext context)
		{
			return true;
		}

		public override bool GetStandardValuesExclusive(ITypeDescriptorContext context)
		{
			return true;
		}

		public override StandardValuesCollection GetStandardValues(ITypeDescriptorContext context)
		{
			ArrayList names = new ArrayList();
			foreach (QuadrantData q in PharmacyRoutingPropertyGridHelper.GetQuandrants())
				names.Add(q.QuadrantName);
			return new StandardValuesCollection(names);
		}

		public override bool CanConvertFrom(ITypeDescriptorContext context, Type sourceType)
		{
			return sourceType == typeof(string) || base.CanConvertFrom(context, sourceType);
		}

		public override object ConvertFrom(ITypeDescriptorContext context, CultureInfo culture, object value)
		{
			string name = value as string;
			if (name != null)
				return PharmacyRoutingPropertyGridHelper.GetQuadrant(name);
			return base.ConvertFrom(context, culture, value);
		}

		public override object ConvertTo(ITypeDescriptorContext context, CultureInfo culture, object value, Type destinationType)
		{
			QuadrantData quadrant = value as QuadrantData;
			if (destinationType == typeof(string) && quadrant != null)
				return quadrant.QuadrantName;
			return base.ConvertTo(context, culture, value, destinationType);
		}
	}
}
