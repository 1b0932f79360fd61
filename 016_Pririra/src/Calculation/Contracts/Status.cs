/*
 * An outcome flag for a calculation. OK is read through its getter and written only through the
 * write-only setOK property, and it stays false until setOK is assigned.
 */
using System;
using ProFi.Contracts;

namespace Pririra.Calculation.Contracts
{
    [Serializable()]
    public class Status : IStatus
    {
        #region IStatus Members

        private bool _OK;
        public bool OK
        {
            get 
            {
                return _OK;
            }
        }

        public bool setOK
        {
            set
            {
                _OK = value;
            }
        }

        #endregion
    }
}
