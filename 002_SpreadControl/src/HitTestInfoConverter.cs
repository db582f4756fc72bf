using System;
using System.ComponentModel;
using System.ComponentModel.Design.Serialization;
using SpreadControl;
namespace SpreadControl
{
	/// <summary>
	/// HitTestInfoConverter
	/// </summary>
	internal class HitTestInfoConverter : ExpandableObjectConverter 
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
			if (destType == typeof(string) && value is HitTestInfo) 
			{
				HitTestInfo h = (HitTestInfo)value;
				// Example: column 3, row 0, Cell gives "3,0,Cell". The enum formats by name, and
				// Nowhere shows "-1,-1,None".
				return h.Column + "," + h.Row + "," + h.Type;
			}
			
			// Note: Next line will also call default for null checking, so don't
			// remove that or you'll get unhandled exceptions for null values!
			return base.ConvertTo(context, culture, value, destType);
		}
	}
}
