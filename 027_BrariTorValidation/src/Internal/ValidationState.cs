/*
 * Immutable pair of a validation severity and an optional error id, attached to failures as custom
 * state.
 */
namespace BrariTor.Validation.Internal
{
    internal sealed class ValidationState : IValidationState
    {
        public readonly EValidationStatus m_state;
        public readonly int? m_errorId;

        /// <summary>
        /// errorId is null when omitted; the validators here pass 0.
        /// </summary>
        public ValidationState(EValidationStatus state, int? errorId = null)
        {
            m_state = state;
            m_errorId = errorId;
        }
        public EValidationStatus State => m_state;
        public int? ErrorId => m_errorId;
    }
}
