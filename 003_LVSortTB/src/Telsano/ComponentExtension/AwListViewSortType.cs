using System;
using System.Windows.Forms;	// For ListView

namespace Telsano.ComponentExtension
{
	#region Enumeration type
	/// <summary>
	/// List view column type
	/// </summary>
	public enum AwListViewColumnType
	{
		/// <summary>
		/// Letter string
		/// </summary>
		String = 0,
		/// <summary>
		/// Numeric type
		/// </summary>
		Numeric = 1,
		/// <summary>
		/// Date type
		/// </summary>
		DateTime = 2,
		/// <summary>
		/// Object type
		/// </summary>
		Object = 3,
	}

	/// <summary>
	/// List view sort order
	/// </summary>
	public enum AwListViewSortType
	{
		/// <summary>
		/// ascending
		/// </summary>
		Ascending,
		/// <summary>
		/// descending
		/// </summary>
		Descending,
		/// <summary>
		/// Toggle
		/// </summary>
		Toggle,
		/// <summary>
		/// None
		/// </summary>
		None,
	}
	#endregion
}
