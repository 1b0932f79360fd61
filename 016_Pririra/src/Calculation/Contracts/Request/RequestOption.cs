/*
 * A named option whose ID and Enabled flag are fixed by the constructor. Its Params dictionary,
 * filled from optional key/value pairs, can still be changed through the getter.
 */
using System.Collections.Generic;
using ProFi.Contracts;

namespace Pririra.Calculation.Contracts.Request
{
    public class RequestOption : IRequestOption
    {
        Dictionary<string, double> _Params = new Dictionary<string, double>();
        string _ID;
        bool _Enabled;
        public bool Enabled
        {
            get { return _Enabled; }
        }
        public string ID
        {
            get { return _ID; }
        }
        public Dictionary<string, double> Params
        {
            get { return _Params; }
        }

        public RequestOption(string id, bool enabled)
        {
            _ID = id;
            _Enabled = enabled;
        }

        public RequestOption(string id, bool enabled, params KeyValuePair<string, double>[] param)
            : this(id, enabled)
        {
            // Every pair is copied in order, and a repeated key makes Dictionary.Add throw
            // ArgumentException.
            for (int i = 0; i <= param.GetUpperBound(0); i++)
            {
                _Params.Add(param[i].Key, param[i].Value);
            }
        }
    }
}
