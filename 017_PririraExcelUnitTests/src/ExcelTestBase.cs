/*
 * Rewrites the German MSTest Assert.AreEqual failure text so that the compared sides read as Excel
 * and ProFi.
 */
using System;

namespace Pririra.ExcelUnitTests
{
    public class ExcelTestBase
    {

        public ExcelTestBase()
        {

        }


        protected string MessageText(string message)
        {
            message = message.Replace("Fehler bei \"Assert.AreEqual\". Es wurde eine Differenz nicht größer als", "Abweichung größer als");
            message = message.Replace("zwischen dem erwarteten Wert", "zwischen Excel");
            message = message.Replace("und dem tatsächlichen Wert", "und ProFi");
            // Must run last, because "erwartet" is part of "erwarteten" in the phrase replaced
            // above.
            message = message.Replace("erwartet", "ermittelt");
            return message;
        }
    }
}
