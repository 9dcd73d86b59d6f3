/*
 * Wraps a charting-engine header in a freezable markup object, so a chart title can be declared
 * with text content and a visibility flag. Setting Text or Visible runs a static change callback
 * that forwards the new value to the held header. WPF raises these callbacks only on real changes,
 * so the defaults of empty text and visible are never pushed to the header. ToString hides the
 * text of a hidden title, and the converter uses it when writing a title out.
 */
using System;
using System.ComponentModel;
using System.Security.Cryptography;
using System.Windows;
using System.Windows.Markup;

namespace TeeChart.Xaml.WPF
{
	/// <summary>
	/// Represents the title of the Chart component.
	/// </summary>
	[DefaultProperty("Text")]
	[ContentProperty("Text")]
	[TypeConverter(typeof(TitleTypeConverter))]
	public class Title : Freezable
	{
		/// <summary>
		/// Identifies the Text dependency property.
		/// </summary>
		public static readonly DependencyProperty TextProperty
			= DependencyProperty.Register("Text", typeof(string), typeof(Title), new PropertyMetadata("", OnTextChanged));

		/// <summary>
		/// Gets or sets the text of the Title.
		/// </summary>
		public string Text
		{
			get
			{
				return (string)GetValue(TextProperty);
			}

			set
			{
				SetValue(TextProperty, value);
			}
		}

		/// <summary>
		/// WPF calls this with the changed instance; it casts the instance to Title and hands the
		/// event to the instance handler.
		/// </summary>
		static void OnTextChanged (DependencyObject _, DependencyPropertyChangedEventArgs eventArgs)
		{
			((Title)_).OnTextChanged (eventArgs);
		}

		void OnTextChanged (DependencyPropertyChangedEventArgs eventArgs)
		{
			ChartHeader.Text = (string)eventArgs.NewValue;
		}

		/// <summary>
		/// Identifies the Visible dependency property.
		/// </summary>
		public static readonly DependencyProperty VisibleProperty
			= DependencyProperty.Register("Visible", typeof(bool), typeof(Title), new PropertyMetadata(true, OnVisibleChanged));

		/// <summary>
		/// Gets or sets the visibility of the Title.
		/// </summary>
		public bool Visible
		{
			get
			{
				return (bool)GetValue(VisibleProperty);
			}

			set
			{
				SetValue(VisibleProperty, value);
			}
		}

		static void OnVisibleChanged (DependencyObject _, DependencyPropertyChangedEventArgs eventArgs)
		{
			((Title)_).OnVisibleChanged (eventArgs);
		}

		void OnVisibleChanged (DependencyPropertyChangedEventArgs eventArgs)
		{
			ChartHeader.Visible = (bool)eventArgs.NewValue;
		}

		/// <summary>
		/// Each Title owns its own header from construction, and the property callbacks write to
		/// whatever header this field holds at that moment.
		/// </summary>
		Steema.TeeChart.Header header = new Steema.TeeChart.Header();

		internal Steema.TeeChart.Header ChartHeader
		{
			get
			{
				return header;
			}

			// Replacing the header does not copy the current Text or Visible onto it; only later
			// changes reach the new one.
			set
			{
				header = value;
			}
		}

		internal bool CanConvertToString()=>true;

		/// <summary>
		/// Returns the text of the Title.
		/// </summary>
		/// <returns>The text of the Title.</returns>
		public override string ToString()
		{
			// A hidden title yields an empty string whatever its Text. For example, Text "Sales"
			// with Visible false gives "", which the converter reads back as a hidden title.
			if (Visible == false)
			{
				return "";
			}

			return Text;
		}

		/// <summary>
		/// When implemented in a derived class, returns a new instance of the derived class. Freezable subclasses must return an instance by using this method.
		/// </summary>
		/// <returns>When implemented in a derived class, a freezable object.</returns>
		protected override Freezable CreateInstanceCore()
		{
			return new Title();
		}
	}
}
