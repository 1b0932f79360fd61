/*
 * Names the three ways the wizard can end: cancelled, printing or Excel export.
 */
namespace ProFi.PartsList
{
	public enum EWizardResult
	{
		Canceled,
		Print,
		ExcelExport
	}
}
