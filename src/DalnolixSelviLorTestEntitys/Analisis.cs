/*
 * Holds one set of captured samples together with the settings and values stored alongside them,
 * as plain fields behind get/set properties with no checks or computed values, so the code that
 * fills an instance decides what is consistent.
 */
using System;

namespace Dalnolix.SelviLor.Test.Entitys
{
    //--------------------------
    //ENTIDAD: ANALISIS
    //--------------------------
    public class Analisis
    {
        private DateTime m_Fecha;

        /// <summary>
        /// Defaults to 0, which no EMagnitud member uses, so an instance read before Magnitud is
        /// set reports an unnamed value.
        /// </summary>
        private Enums.EMagnitud m_Magnitud;
        /// <summary>
        /// Both arrays are kept by reference: the getters hand out the stored array itself, so
        /// changing its elements changes this entity, and each stays null until assigned.
        /// </summary>
        private float[] m_Muestras;
        private float m_Fs;

        private float[] m_Lineas;
        private float m_Rpm;
        private float m_Fmax;
        private float m_Fw;
        private int m_Promedios;

        public Analisis()
        {
        }
        
        public DateTime Fecha
        {
            get { return m_Fecha; }
            set { m_Fecha = value; }
        }
        
        public Enums.EMagnitud Magnitud
        {
            get { return m_Magnitud; }
            set { m_Magnitud = value; }
        }
        
        public float[] Muestras
        {
            get { return m_Muestras; }
            set { m_Muestras = value; }
        }
        
        public float Fs
        {
            get { return m_Fs; }
            set { m_Fs = value; }
        }
        
        public float[] Lineas
        {
            get { return m_Lineas; }
            set { m_Lineas = value; }
        }        
       
        public float Rpm
        {
            get { return m_Rpm; }
            set { m_Rpm = value; }
        }
        
        public float Fmax
        {
            get { return m_Fmax; }
            set { m_Fmax = value; }
        }
        
        public float Fw
        {
            get { return m_Fw; }
            set { m_Fw = value; }
        }
        
        public int Promedios
        {
            get { return m_Promedios; }
            set { m_Promedios = value; }
        }
        
        
        
    }//end class Analisis
    

}//end namespace
