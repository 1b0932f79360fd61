/*
 * A request with a fixed identifier, a default answer that a handler may overwrite, and a
 * dictionary of named numeric parameters filled from optional key/value pairs.
 */
using System.Collections.Generic;
using ProFi.Contracts;

namespace Pririra.Calculation.Contracts.Request
{
    public class ParameterRequest<T> : IParameterRequest<T>
    {
        Dictionary<string, double> _Params = new Dictionary<string, double>();
        string _ID;
        T _Answer;
        public Dictionary<string, double> Params
        {
            get { return _Params; }
        }
        public string ID
        {
            get { return _ID; }
        }
        public T Answer
        {
            get 
            {
                return _Answer; 
            }
            set
            {
                _Answer = value;
            }
        }

        public ParameterRequest(string id, T defaultAnswer)
        {
            _ID = id;
            _Answer = defaultAnswer;
        }

        public ParameterRequest(string id, T defaultAnswer, params KeyValuePair<string, double>[] param)
            : this(id, defaultAnswer)
        {
            // GetUpperBound(0) is the last index, so every pair is copied. With no pairs the loop
            // is skipped, and a repeated key makes Dictionary.Add throw ArgumentException.
            for (int i = 0; i <= param.GetUpperBound(0); i++)
            {
                _Params.Add(param[i].Key, param[i].Value);
            }
        }
    }
}
