/*
 * Holds a data-field reference as an index and a name. A type converter lets design-time code
 * serialisation rebuild it through the two-argument constructor, with the current Index and Name
 * passed as arguments.
 */
using System;
using System.ComponentModel;
using System.ComponentModel.Design.Serialization;
using System.Globalization;
using System.Reflection;
using System.Security;

namespace Steema.TeeChart.WPF.Data
{
    /// <summary>
    /// Structure to store a Datasource Field properties.
    /// </summary>
    [Serializable]
    [ToolboxItem(false)]
    [TypeConverter(typeof(TextFieldConverter))]
    public sealed class TextField 
    {
        /// <summary>
        /// Marked NonSerialized, so this field is left out of binary serialisation and comes back
        /// as null after deserialisation.
        /// </summary>
        [NonSerialized]
        internal object kbl;

        /// <summary>
        /// The defaults of -1 and an empty name are the values a parameterless instance starts
        /// with.
        /// </summary>
        private int index = -1;
        private string name = "";

        /// <summary>
        /// Creates a new Field instance.
        /// </summary>
        public TextField()
        {
        }

        public TextField(int index, string name) : this()
        {
            this.index = index;
            this.name = name;
        }

        public int Index
        {
            get { return index; }
            set { index = value; }
        }

        public string Name
        {
            get { return name; }
            set { name = value; }
        }

        /// <summary>
        /// TextField TypeConverter.
        /// </summary>
        internal class TextFieldConverter : TypeConverter
        {
            /// <inheritdoc/>
            public override bool CanConvertTo(ITypeDescriptorContext context, Type destinationType)
            {
                // Support for InstanceDescriptor is what allows a designer serialiser to emit a
                // constructor call in place of property assignments.
                return destinationType == typeof(InstanceDescriptor) ? true : base.CanConvertTo(context, destinationType);
            }

            /// <inheritdoc/>
            [SecuritySafeCritical]
            public override object ConvertTo(ITypeDescriptorContext context, CultureInfo culture, object value, Type destinationType)
            {
                if (destinationType == typeof(InstanceDescriptor))
                {
                    TextField field1 = (TextField)value;
                    // The descriptor points to the TextField(int, string) constructor with the
                    // current Index and Name. The final true marks it as complete, so no further
                    // property setters are emitted.
                    return new InstanceDescriptor(typeof(TextField).GetConstructor(new Type[]
                        {
                            typeof(int), typeof(string)
                        }), new object[]
                        {
                            field1.Index, field1.Name
                        }, true);
                }
                // All other target types, such as string, are left to the default TypeConverter
                // behaviour.
                return base.ConvertTo(context, culture, value, destinationType);
            }
        }
    }
}
