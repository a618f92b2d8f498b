/*
 * Holds a PDF as a raw byte array along with the same numeric status and message pair, so one
 * object can return both a document and its outcome.
 */
using System;

namespace clsDTOs
{
    public class Entrega_PDF
    {
        private Byte[] _PDF;
        private Int32 _Estatus;
        private string _MsgEstatus;

        /// <summary>
        /// Until a setter runs, PDF reads as null, Estatus as 0 and MsgEstatus as an empty string.
        /// </summary>
        public Entrega_PDF()
        {
            _PDF = null;

            _Estatus = 0;
            _MsgEstatus = "";
        }

        /// <summary>
        /// The setter keeps the caller's array reference itself, so later changes made through that
        /// reference show up here too.
        /// </summary>
        public byte[] PDF
        {
            get
            {
                return _PDF;
            }

            set
            {
                _PDF = value;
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
