/*
 * Stores the display settings of a chart view: Y-axis limits, a frequency range, a selector range,
 * several cursors each paired with a visibility flag, unit and scale flags, and a collection of
 * labels. Every property except Etiquetas is a plain field with a getter and setter, so values are
 * stored exactly as given and no range or order between them is enforced. The label collection is
 * created once in the constructor and is changed only through its own methods.
 */
namespace Dalnolix.SelviLor.Test.Entitys
{
    public class EspInfo
    {
        private float m_EjeYMax;
        private float m_EjeYLogMax;
        private float m_EjeYLogMin;

        /// <summary>
        /// FrecInf and FrecSup are independent fields; nothing keeps FrecInf below FrecSup, so
        /// readers that need an ordered range must check it themselves.
        /// </summary>
        private float m_FrecInf;
        private float m_FrecSup;
        
        private bool m_SelectorVisible;
        /// <summary>
        /// SelectorFinf and SelectorFsup are not kept in order either.
        /// </summary>
        private float m_SelectorFinf;
        private float m_SelectorFsup;
        
        private bool m_CursorVisible;
        private float m_CursorFrec;

        private bool m_CursorArmVisible;
        private float m_CursorArmFrec;

        /// <summary>
        /// The band cursor uses two values, CursorBandasFrec and CursorBandasDelta, while its flag
        /// only records visibility; hiding it leaves both values as they were.
        /// </summary>
        private bool m_CursorBandasVisible;
        private float m_CursorBandasFrec;
        private float m_CursorBandasDelta;

        private bool m_CursorPicosVisible;
        private float m_CursorPicosNivel;

        private bool m_OrdenVisible;

        /// <summary>
        /// Both flags start false on a new instance, as do all the visibility flags, and every
        /// float starts at 0.
        /// </summary>
        private bool m_UnidadFrecHz;
        private bool m_EscalaAmpLineal;
     


            private bool m_EtiquetasVisibles;
            private ColeccionDeEtiquetas m_Etiquetas;

        /// <summary>
        /// Creating the collection here means Etiquetas is never null for any instance.
        /// </summary>
        public EspInfo()
        {
            m_Etiquetas = new ColeccionDeEtiquetas();
        }


        
       
        
        public float EjeYMax
        {
            get { return m_EjeYMax; }
            set { m_EjeYMax = value; }
        }    
        
        public float EjeYLogMax
        {
            get { return m_EjeYLogMax; }
            set { m_EjeYLogMax = value; }
        }   
        
        public float EjeYLogMin
        {
            get { return m_EjeYLogMin; }
            set { m_EjeYLogMin = value; }
        }   

        public float FrecInf
        {
            get { return m_FrecInf; }
            set { m_FrecInf = value; }
        }   
        public float FrecSup
        {
            get { return m_FrecSup; }
            set { m_FrecSup = value; }
        }   

        public bool SelectorVisible
        {
            get { return m_SelectorVisible; }
            set { m_SelectorVisible = value; }
        }        
        public float SelectorFinf
        {
            get { return m_SelectorFinf; }
            set { m_SelectorFinf = value; }
        }     
        public float SelectorFsup
        {
            get { return m_SelectorFsup; }
            set { m_SelectorFsup = value; }
        }

        
        
        public bool CursorVisible
        {
            get { return m_CursorVisible; }
            set { m_CursorVisible = value; }
        }
        public float CursorFrec
        {
            get { return m_CursorFrec; }
            set { m_CursorFrec = value; }
        }

        
        public bool CursorArmVisible
        {
            get { return m_CursorArmVisible; }
            set { m_CursorArmVisible = value; }
        }
        public float CursorArmFrec
        {
            get { return m_CursorArmFrec; }
            set { m_CursorArmFrec = value; }
        }
        
        
        
        public bool CursorBandasVisible
        {
            get { return m_CursorBandasVisible; }
            set { m_CursorBandasVisible = value; }
        }
        public float CursorBandasFrec
        {
            get { return m_CursorBandasFrec; }
            set { m_CursorBandasFrec = value; }
        }
        public float CursorBandasDelta
        {
            get { return m_CursorBandasDelta; }
            set { m_CursorBandasDelta = value; }
        }

        public bool CursorPicosVisible
        {
            get { return m_CursorPicosVisible; }
            set { m_CursorPicosVisible = value; }
        }
        public float CursorPicosNivel
        {
            get { return m_CursorPicosNivel; }
            set { m_CursorPicosNivel = value; }
        }

        public bool OrdenVisible
        {
            get { return m_OrdenVisible; }
            set { m_OrdenVisible = value; }
        }
        public bool UnidadFrecHz
        {
            get { return m_UnidadFrecHz; }
            set { m_UnidadFrecHz = value; }
        }
        public bool EscalaAmpLineal
        {
            get { return m_EscalaAmpLineal; }
            set { m_EscalaAmpLineal = value; }
        }
        public bool EtiquetasVisibles
        {
            get { return m_EtiquetasVisibles; }
            set { m_EtiquetasVisibles = value; }
        }
        /// <summary>
        /// Has no setter, so callers cannot replace the collection; they add, insert or remove
        /// labels on the returned object, and every holder of that reference sees the same
        /// contents.
        /// </summary>
        public ColeccionDeEtiquetas Etiquetas
        {
            get { return m_Etiquetas; }
        }

    }//end class EspInfo
    
    
    

}//end namespace
