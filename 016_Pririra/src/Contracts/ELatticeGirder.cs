/*
 * Declares a two-valued enumeration with the options FDBII and EQ.
 */
namespace Pririra.Contracts
{
	public enum ELatticeGirder
	{
		FDBII,
		EQ
	}
}
