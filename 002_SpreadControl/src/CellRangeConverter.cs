using System;
using System.ComponentModel;
using System.ComponentModel.Design.Serialization;
using System.Reflection;

namespace SpreadControl
{
	/// <summary>
	/// Designer converter for CellRange: gives the "left,top-right,bottom" display text and a
	/// four-int constructor description for code generation.
	/// </summary>
	internal class CellRangeConverter : ExpandableObjectConverter 
	{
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
			if (destType == typeof(string) && value is CellRange) 
			{
				// Convert CellRange to a string in the form "left,top-right,bottom":
				CellRange f = (CellRange)value;
				// Example: Left 1, Top 2, Right 3, Bottom 4 gives "1,2-3,4". The comma separates a
				// corner's coordinates and the dash separates the two corners.
				return f.Left.ToString() + "," + f.Top.ToString() + "-" + f.Right.ToString() + "," + f.Bottom.ToString();
			}
			else if (destType == typeof(InstanceDescriptor) && value is CellRange) 
			{
				// Convert CellRange to an InstanceDescriptor using the constructor
				// that takes left, top, right and bottom.
				CellRange f = (CellRange)value;
				ConstructorInfo c = typeof(CellRange).GetConstructor(
					new Type[] { typeof(int), typeof(int),typeof(int), typeof(int)});
				// If no (int, int, int, int) constructor exists, this falls through to the base
				// converter.
				if (c != null) 
				{
					return new InstanceDescriptor(c, new object[] {
																	  f.Left, f.Top,f.Right,f.Bottom});
				}
			}

			// Note: Next line will also call default for null checking, so don't
			// remove that or you'll get unhandled exceptions for null values!
			return base.ConvertTo(context, culture, value, destType);
		}
	}
}
