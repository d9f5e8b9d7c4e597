namespace Dalnolix.SelviLor
{

    /// <summary>
    /// Read-only description of the connected unit. Only code in this assembly can fill it, through
    /// SetParametros. A default instance has Nombre null and zeros elsewhere.
    /// </summary>
    public struct DeviceId
    {
        private string m_nombre;
        private int m_hard;
        private int m_soft;
        private int m_modelo;
        public string Nombre
        {
            get { return m_nombre; }
        }
        public int Hard
        {
            get { return m_hard; }
        }
        public int Soft
        {
            get { return m_soft; }
        }
        public int Modelo
        {
            get { return m_modelo; }
        }

        /// <summary>
        /// Sets all four fields at once. Callers outside the assembly see only the getters.
        /// </summary>
        internal void SetParametros(string Nombre, int Hard, int Soft, int Modelo)
        {
            m_hard = Hard;
            m_soft = Soft;
            m_modelo = Modelo;
            m_nombre =Nombre;    
        }
    }

}
