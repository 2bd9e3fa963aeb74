using System;
using System.ComponentModel;
using System.Data;

namespace MindFusion.MasterChart.WinForms
{
	/// <summary>
	/// This class is a custom <b>TypeConverter</b> for the <b>Chart.DataColumn</b> property and the <b>Chart.DataMember</b> property of every chart.
	/// </summary>
	public class ChartTypeConverter : TypeConverter
    {
		/// <summary>
		/// Creates a new ChartTypeConverter instance.
		/// </summary>
		public ChartTypeConverter()
		{ ; }

		/// <summary>
        /// Overrides the <b>TypeConverter.GetStandardValues</b> method.
        /// </summary>
		/// <param name="context">Type descriptor context.</param>
		/// <returns>A collection of standard values for the data type.</returns>
		/// <seealso cref="TypeConverter.StandardValuesCollection"/>
		public override TypeConverter.StandardValuesCollection GetStandardValues(ITypeDescriptorContext context) 
		{
			// Lists are offered only when a Chart is being edited. In any other context null is
			// returned and no drop-down list is shown.
			if (context.Instance != null && context.Instance is Chart)
			{
				Chart chart = (Chart)context.Instance;
				System.Collections.ArrayList list = new System.Collections.ArrayList();

				// The property name decides the list: DataMember lists the table names of the last
				// schema, and any other property lists column names.
				if(context.PropertyDescriptor.Name == "DataMember")
				{
					if(chart.LastSchema != null)
						foreach (DataTable dbTable in chart.LastSchema.Tables)
							list.Add(dbTable.TableName);
				}
				else
				{
					// Columns from the last table that was loaded take priority. Otherwise the
					// columns of the schema table named by DataMember are used, and nothing is
					// listed if that table is missing.
					if(chart.LastTable != null)
					{
						foreach( DataColumn base_column in chart.LastTable.Columns)
							list.Add(base_column.ColumnName);
					}
					else
						if(chart.LastSchema != null && chart.LastSchema.Tables[chart.DataMember] != null)
							foreach( DataColumn base_column in chart.LastSchema.Tables[chart.DataMember].Columns)
								list.Add(base_column.ColumnName);
				}

				return new TypeConverter.StandardValuesCollection(list);
			}
			else
				return null;
		}

		/// <summary>
		/// Overrides the <b>TypeConverter.CanConvertFrom</b> method.
		/// </summary>
		/// <param name="context">Type descriptor context.</param>
		/// <param name="sourceType">Type to convert from.</param>
		/// <returns> false iff the data type cannot convert from objects of <b>System.String</b> type.</returns>
		/// <seealso cref="TypeConverter.CanConvertFrom"/>
		public override bool CanConvertFrom(ITypeDescriptorContext context, Type sourceType)
		{
			if (sourceType == typeof(string))
				return true;

			return base.CanConvertFrom(context, sourceType);
		}

        /// <summary>
		/// Converts an <b>object</b> from <b>System.String</b> to an object of the specified type.
        /// </summary>
		/// <param name="context">Type descriptor context.</param>
		/// <param name="culture">The <b>CultureInfo</b> object to use as the current culture.</param>
		/// <param name="value"><b>object</b> to convert.</param>
        /// <returns>An <b>object</b> presenting the conversion of the original object.</returns>
		/// <seealso cref="TypeConverter.ConvertFrom"/>
		public override object ConvertFrom(ITypeDescriptorContext context, System.Globalization.CultureInfo culture, object value)
		{
			// Strings pass through unchanged, so any typed text is accepted even if it is not in
			// the standard list.
			if (value is string)
				return (value);

			return base.ConvertFrom(context, culture, value);
		}

		/// <summary>
		/// Converts an <b>object</b> from its original type to an object of type <b>System.String</b>.
		/// </summary>
		/// <param name="context">Type descriptor context.</param>
		/// <param name="culture">The <b>CultureInfo</b> object to use as the current culture.</param>
		/// <param name="value">The <b>object</b> to convert.</param>
		/// <param name="destinationType">The type to convert to.</param>
		/// <returns>An object presenting the conversion of the original object.</returns>
		/// <seealso cref="TypeConverter.ConvertTo"/>
		public override object ConvertTo(ITypeDescriptorContext context, System.Globalization.CultureInfo culture, object value, Type destinationType)
		{
			// A null value is left to the base converter, which gives an empty string.
			if (destinationType == typeof(string) && value != null)
				return value.ToString();

			return base.ConvertTo(context, culture, value, destinationType);
		}

        /// <summary>
		/// Overrides the <b>TypeConverter.GetStandardValuesSupported</b> method.
		/// The method returns true always.
        /// </summary>
		/// <param name="context">Type descriptor context.</param>
		/// <returns><b>true</b> if this object supports a standard set of values that can be picked from a list.</returns>
		/// <seealso cref="TypeConverter.GetStandardValuesSupported"/>
		public override bool GetStandardValuesSupported(ITypeDescriptorContext context) 
        {
			// The list does not mark its values as exclusive, so free text can still be entered
			// alongside the offered names.
			return true;
		}
    }
}
