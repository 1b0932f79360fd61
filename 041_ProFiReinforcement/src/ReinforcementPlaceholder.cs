/*
 * Declares an empty public class in the reinforcement namespace, with no members.
 */
namespace ProFi.Reinforcement
{
	public class ReinforcementPlaceholder
	{
	}
}
