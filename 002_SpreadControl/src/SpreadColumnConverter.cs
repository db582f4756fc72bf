using System;
using System.Drawing;
using System.Reflection;
using System.ComponentModel;
using System.ComponentModel.Design.Serialization;

namespace SpreadControl
{
	/// <summary>
	/// SpreadColumn の TypeConverter です。
	/// </summary>
	internal class SpreadColumnConverter : ExpandableObjectConverter 
	{
	

		/// <summary>
		/// Designer converter for SpreadColumn: the display text is the header text with a comma in
		/// front, and the constructor description uses a nine-argument constructor.
		/// </summary>
		public override bool CanConvertTo(ITypeDescriptorContext context,
			Type destinationType)
		{
			if (destinationType == typeof(string)) 
				return true;
			if (destinationType == typeof(InstanceDescriptor))
				return true;

			return base.CanConvertTo(context, destinationType);
		}

		public override object ConvertTo(ITypeDescriptorContext context,
			System.Globalization.CultureInfo culture,
			object value, Type destType) 
		{
			if (destType == typeof(string) && value is SpreadColumn) 
			{
				// Convert SpreadColumn to a string by putting a
				// comma before the header text:
				SpreadColumn c = (SpreadColumn)value;
				string s = "";
				// A header "Name" displays as ",Name". An empty header displays as an empty
				// string, and a null header throws.
				if (c.HeaderText.Length > 0) 
					s = s + "," + c.HeaderText;
				return s;
			}
			else if (destType == typeof(InstanceDescriptor) && value is SpreadColumn) 
			{
				SpreadColumn c = (SpreadColumn)value;
				// GetConstructor looks for (string, Font, Color, Color, Font, Color, Color, int,
				// int). If no such public constructor exists it returns null, and the code falls
				// through to the base conversion.
				ConstructorInfo ci = typeof(SpreadColumn).GetConstructor(
					new Type[] { typeof(string),typeof(Font),typeof(Color),typeof(Color),typeof(Font),typeof(Color),typeof(Color),typeof(int),typeof(int)});
				if (ci != null) 
					return new InstanceDescriptor(ci, new object[] { c.HeaderText,c.HeaderFont,c.HeaderForeColor,c.HeaderBackColor,c.Font,c.ForeColor,c.BackColor,c.PreferredColumnWidth,c.PreferredRowHeight});
			}

			// Note: Next line will also call default for null checking, so don't
			// remove that or you'll get unhandled exceptions for null values!
			return base.ConvertTo(context, culture, value, destType);
		}

	}
}
