/*
 * Exception that carries a Location string, set by the constructor and readable or writable later
 * through the Location property.
 */
using System;


namespace GARRATOR.Base
{
    public class MT4DisconnectedException : Exception
    {
        private String _Location;

        public MT4DisconnectedException(String Location)
        {
            this.Location = Location;
        }

        public String Location
        {
            get { return _Location; }
            set { _Location = value; }
        }
    }
}
