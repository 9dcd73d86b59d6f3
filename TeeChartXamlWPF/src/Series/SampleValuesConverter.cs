/*
 * Turns markup values into a sample count. Text is trimmed, and "Auto" in any letter case becomes
 * -1; other text is parsed as an Int32. Chars and small integers go through Convert.ToInt32, and
 * "Auto" is the only suggested standard value.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Globalization;

namespace TeeChart.Xaml.WPF.Series
{
    public class SampleValuesConverter : TypeConverter
    {
        /// <summary>
        /// Accepts string, char and integer types up to Int32; Int64, UInt32 and floating types
        /// return false.
        /// </summary>
        public override bool CanConvertFrom(ITypeDescriptorContext context, Type sourceType)
        {
            switch (Type.GetTypeCode(sourceType))
            {
                case TypeCode.String:
                case TypeCode.Char:
                case TypeCode.SByte:
                case TypeCode.Byte:
                case TypeCode.Int16:
                case TypeCode.UInt16:
                case TypeCode.Int32:
                    return true;
            }

            return false;
        }

        /// <summary>
        /// Conversion back allows the same set of types.
        /// </summary>
        public override bool CanConvertTo(ITypeDescriptorContext context, Type destinationType)
        {
            return CanConvertFrom(context, destinationType);
        }

        public override object ConvertTo(ITypeDescriptorContext context, CultureInfo culture, object value, Type destinationType)
        {
            if (value != null && destinationType != null && destinationType != typeof(string) && CanConvertTo(context, destinationType))
                return Convert.ChangeType(value, destinationType, culture);

            return base.ConvertTo(context, culture, value, destinationType);
        }

        public override object ConvertFrom(ITypeDescriptorContext context, CultureInfo culture, object value)
        {
            if (value != null)
            {
                // Non-string input is converted with the given culture, so the char 'A' becomes
                // 65.
                string text = (value as string);
                if (text != null)
                {
                    text = text.Trim();
                    // " AUTO " trims and lowercases to "auto" and returns -1, "12" returns 12, and
                    // other text throws from Convert.ToInt32.
                    if (text.ToLowerInvariant() == "auto")
                        return -1;
                    else
                        return Convert.ToInt32(text);
                }
                else
                    return Convert.ToInt32(value, culture);
            }

            // Only null input reaches this line.
            throw base.GetConvertFromException(value);
        }

        public override bool GetStandardValuesSupported(ITypeDescriptorContext context)
        {
            return true;
        }

        /// <summary>
        /// The list holds only "Auto", and typed numbers are still accepted.
        /// </summary>
        public override StandardValuesCollection GetStandardValues(ITypeDescriptorContext context)
        {
            var collection = new List<string>();
            collection.Add("Auto");
            return new StandardValuesCollection(collection);
        }
    }
}
