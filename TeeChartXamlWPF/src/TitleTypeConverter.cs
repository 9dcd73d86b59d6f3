/*
 * Lets markup write a title as plain text and turns a title back into text. Reading goes from
 * string to Title: an empty string gives a hidden title and any other string a visible one.
 * Writing uses Title.ToString, so a hidden title always writes as empty text.
 */
using System;
using System.ComponentModel;
using System.Globalization;

namespace TeeChart.Xaml.WPF
{
	/// <summary>
	/// Converts from string to Title. 
	/// </summary>
	public class TitleTypeConverter : TypeConverter
	{
		/// <summary>
		/// Returns whether this converter can convert an object of the given type to the type of this converter, using the specified context. 
		/// </summary>
		/// <param name="context">An System.ComponentModel.ITypeDescriptorContext that provides a format context.</param>
		/// <param name="sourceType">A System.Type that represents the type you want to convert from.</param>
		/// <returns>true if this converter can perform the conversion; otherwise, false.</returns>
		public override bool CanConvertFrom(ITypeDescriptorContext context, Type sourceType)
		{
			// Only strings are handled here; every other source type gets the base converter's
			// answer.
			if (sourceType == typeof(string))
			{
				return true;
			}

			return base.CanConvertFrom(context, sourceType);
		}

		/// <summary>
		/// Returns whether this converter can convert the object to the specified type, using the specified context. 
		/// </summary>
		/// <param name="context">An ITypeDescriptorContext that provides the format context for TypeConverters.</param>
		/// <param name="destinationType">A Type that represents the destination type.</param>
		/// <returns>true if this converter can perform the conversion; otherwise, false. Throws ArgumentException if the context instance is not a Title.</returns>
		public override bool CanConvertTo(ITypeDescriptorContext context, Type destinationType)
		{
			if (destinationType == typeof(string))
			{
				// When a context instance is present, it must be a Title, and that title's
				// CanConvertToString gives the answer; any other instance type throws
				// ArgumentException. Without a context instance the answer is simply true.
				if (context != null && context.Instance != null)
				{
					if (context.Instance is Title)
					{
						return ((Title)context.Instance).CanConvertToString();
					}
					else
					if ((context.Instance is Title) == false)
					{
						throw new ArgumentException("", nameof(context));
					}
				}

				return true;
			}

			return base.CanConvertTo(context, destinationType);
		}

		/// <summary>
		/// Converts given value object to Title.
		/// </summary>
		/// <param name="context">An type descriptor context that provides a format context.</param>
		/// <param name="culture">CultureInfo object.</param>
		/// <param name="value">An object into convert.</param>
		/// <returns>The Title created by the value parameter.</returns>
		public override object ConvertFrom(ITypeDescriptorContext context, CultureInfo culture, object value)
		{
			// A null value throws the exception built by GetConvertFromException instead of
			// reaching the string test.
			_ = value ?? throw this.GetConvertFromException(value);
			if (value is string str)
			{
				// Empty text maps to a hidden title, so "" gives Text "" and Visible false, while
				// "Sales" gives Text "Sales" and Visible true.
				if (str == "")
				{
					return new Title { Text = "", Visible = false };
				}
				else
				{
					return new Title { Text = str, Visible = true };
				}
			}

			// Non-string input goes to the base converter, which cannot convert it and throws
			// NotSupportedException.
			return base.ConvertFrom(context, culture, value);
		}

		/// <summary>
		/// Converts the given value object to the specified type, using the specified context and culture information.
		/// </summary>
		/// <param name="context">An ITypeDescriptorContext that provides a format context.</param>
		/// <param name="culture">A CultureInfo object. If null is passed, the current culture is assumed.</param>
		/// <param name="value">The Object to convert.</param>
		/// <param name="destinationType">The Type to convert the value parameter to.</param>
		/// <returns>An Object that represents the converted value.</returns>
		public override object ConvertTo(ITypeDescriptorContext context, CultureInfo culture, object value, Type destinationType)
		{
			// Only a Title going to string is handled here; any other value or destination type,
			// including a null destination, goes to the base converter.
			if (destinationType != null && value is Title title)
			{
				if (destinationType == typeof(string))
				{
					// With a context instance, the title's CanConvertToString must agree before
					// conversion, otherwise NotSupportedException is thrown; Title's
					// CanConvertToString returns true.
					if (context != null && context.Instance != null)
					{
						if (title.CanConvertToString() == false)
						{
							throw new NotSupportedException ("");
						}
					}

					return title.ToString();
				}
			}

			return base.ConvertTo(context, culture, value, destinationType);
		}


	}
}
