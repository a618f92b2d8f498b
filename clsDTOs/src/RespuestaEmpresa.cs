/*
 * Groups a certificate held as bytes, an XML string and the shared status and message pair into
 * one result object; each property is a direct get and set over its backing field, so nothing is
 * validated or derived.
 */
namespace clsDTOs
{
    public class RespuestaEmpresa
    {
        private byte[] _Certificado;
        private string _XML;
        private int _Estatus;
        private string _MsgEstatus;

        /// <summary>
        /// Certificado starts as null while XML starts as an empty string, so a caller checking
        /// whether either was set must test them differently.
        /// </summary>
        public RespuestaEmpresa()
        {
            _Certificado = null;
            _XML = "";

            _Estatus = 0;
            _MsgEstatus = "";
        }

        /// <summary>
        /// Assigning stores the given array reference rather than a copy, so this object and the
        /// caller share the same bytes.
        /// </summary>
        public byte[] Certificado
        {
            get
            {
                return _Certificado;
            }

            set
            {
                _Certificado = value;
            }
        }

        public string XML
        {
            get
            {
                return _XML;
            }

            set
            {
                _XML = value;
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
