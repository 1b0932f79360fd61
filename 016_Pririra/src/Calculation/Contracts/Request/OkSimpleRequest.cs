/*
 * A request with an identifier fixed at construction and a settable OkRequest answer, which keeps
 * its default value until a caller assigns one.
 */
using ProFi.Contracts;

namespace Pririra.Calculation.Contracts.Request
{
    public class OkSimpleRequest : IRequest<OkRequest>
    {
        OkRequest _OkRequest;
        string _ID;

        public string ID
        {
            get { return _ID; }
        }

        public OkRequest Answer
        {
            get
            {
                return _OkRequest;
            }
            set
            {
                _OkRequest = value;
            }
        }

        public OkSimpleRequest(string id)
        {
            _ID = id;
        }
    }
}
