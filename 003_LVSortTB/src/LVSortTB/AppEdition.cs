/*
 * Holds three constant display strings, one per application edition, grouped on an otherwise empty
 * struct.
 */
namespace LVSortTB
{
	/// <summary>
	/// Application edition
	/// </summary>
	public struct AppEdition
	{
		// Edition
		public const string LightEdition = "Light Edition";
		public const string StandardEdition = "Standard Edition";
		public const string ProfessionalEdition = "Professional Edition";
	}
}
