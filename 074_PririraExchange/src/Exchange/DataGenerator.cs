using System;
using Pririra.BrariTor;
using Pririra.FiMo;
using Pririra.ProFi;

namespace Pririra.Exchange
{
    /// <summary>
    /// Builds the data one program sends to another; each program overrides the methods for its
    /// own outgoing data, the others throw.
    /// </summary>
    public abstract class DataGenerator
    {
        public virtual FiMoToProFi CreateFiMoToProFi() => throw new NotSupportedException();

        public virtual FiMoToBrariTor CreateFiMoToBrariTor() => throw new NotSupportedException();

        public virtual ProFiToFiMo CreateProFiToFiMo() => throw new NotSupportedException();

        public virtual ProFiToBrariTor CreateProFiToBrariTor() => throw new NotSupportedException();

        public virtual BrariTorToFiMo CreateBrariTorToFiMo() => throw new NotSupportedException();

        public virtual BrariTorToProFi CreateBrariTorToProFi() => throw new NotSupportedException();
    }
}
