/*
 * Keeps the text fields used to read delimited chart data, adding them singly or in bulk through
 * the base collection.
 */
namespace Steema.TeeChart.WPF.Data
{
	using System.Collections.ObjectModel;

	[System.Serializable]
	public class TextFieldCollection : Collection<TextField>
	{
		internal TextFieldCollection()
		{
		}

		public int Add(TextField field)
		{
			base.Add(field);
			// IndexOf finds the first match, so adding a field already in the list returns its
			// earlier position.
			return IndexOf(field);
		}

		public int Add(int index, string name)
		{
			return Add(new TextField(index, name));
		}

		public void AddRange(TextField[] fields)
		{

			for(int t = 0; t < fields.Length; t++)
				base.Add(fields[t]);
		}
	}
}
