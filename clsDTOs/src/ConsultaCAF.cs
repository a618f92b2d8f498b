/*
 * Carries a text value named TablaCAF together with a numeric status and a status message, all
 * exposed through plain properties that store and return their fields with no checks.
 */
using System;

namespace clsDTOs
{
    public class ConsultaCAF
    {
        private string _TablaCAF;
        private Int32 _Estatus;
        private string _MsgEstatus;

        /// <summary>
        /// Estatus starts at 0 and MsgEstatus at an empty string, but TablaCAF is never set here,
        /// so it reads as null until assigned.
        /// </summary>
        public ConsultaCAF()
        {
            _Estatus = 0;
            _MsgEstatus = "";
        }

        public string TablaCAF
        {
            get
            {
                return _TablaCAF;
            }

            set
            {
                _TablaCAF = value;
            }
        }

        public int Estatus
        {
            get
            {
                return _Estatus;
            }

            set
            {
                _Estatus = value;
            }
        }

        public string MsgEstatus
        {
            get
            {
                return _MsgEstatus;
            }

            set
            {
                _MsgEstatus = value;
            }
        }
    }
}
