using System.Collections.Generic;
using ProFi.Contracts;

namespace Pririra.Calculation.ETA.Request
{
    /// <summary>
    /// Anfrage an die Applikation
    /// </summary>
    public class OptionsRequest : IOptionsRequest
    {
        #region private

        /// <summary>
        /// Eindeutige ID
        /// </summary>
        private string _ID;

        /// <summary>
        /// Antwort
        /// </summary>
        private IRequestOption _Answer;

        /// <summary>
        /// Gibt alle Optionen zurück
        /// </summary>
        private List<IRequestOption> _Options = new System.Collections.Generic.List<IRequestOption>();

        #endregion

        #region public

        /// <summary>
        /// Gibt alle Optionen zurück
        /// </summary>
        public List<IRequestOption> Options
        {
            // The list is created empty with the object and is never null. Callers add options
            // through this same mutable instance.
            get
            {
                return _Options;
            }
        }

        /// <summary>
        /// Eindeutige ID
        /// </summary>
        public string ID
        {
            get
            {
                // The ID is fixed at construction and has no setter.
                return _ID;
            }
        }

        /// <summary>
        /// Antwort
        /// </summary>
        public IRequestOption Answer
        {
            get
            {
                return _Answer;
            }
            set
            {
                // Answer starts as the default given to the constructor and is replaced when a
                // choice is made. Null is accepted.
                _Answer = value;
            }
        }

        #endregion

        #region Constructor

        /// <summary>
        /// Konstruktor
        /// </summary>
        public OptionsRequest(string id, IRequestOption defaultAnswer)
        {
            _ID = id;
            _Answer = defaultAnswer;
        }

        #endregion
    }
}
