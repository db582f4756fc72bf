using System;
using System.ComponentModel;
using System.ComponentModel.Design.Serialization;

namespace SpreadControl
{
	/// <summary>
	/// This converter gives display names for HitTestType values.
	/// </summary>
	internal class HitTestTypeConverter : ExpandableObjectConverter 
	{

		public override bool CanConvertTo(ITypeDescriptorContext context,
			Type destinationType)
		{
			if (destinationType == typeof(string)) 
				return true;		
			return base.CanConvertTo(context, destinationType);
		}


		public override object ConvertTo(ITypeDescriptorContext context,
			System.Globalization.CultureInfo culture,
			object value, Type destType) 
		{
			if (destType == typeof(string) && value is HitTestType) 
			{
			
				HitTestType f = (HitTestType)value;

				switch (f)
				{
						
					case HitTestType.None :
						return "None";
					case HitTestType.Cell :
						return "Cell";
					case HitTestType.ColumnHeader :
						return "ColumnHeader";
					case HitTestType.RowHeader:
						return "RowHeader";
					// Values outside the named ones, such as a combination like Cell|ColumnHeader
					// (3), show as an empty string.
					default :
						return "";
				}				
			}
			
			// Note: Next line will also call default for null checking, so don't
			// remove that or you'll get unhandled exceptions for null values!
			return base.ConvertTo(context, culture, value, destType);
		}
	}
}
