/*
 * Stores the display settings of another chart view: X-axis limits and a Y-axis maximum, a
 * selector between two X positions, and three cursors, each a visibility flag with an X position,
 * the last also with a delta. All members are plain fields behind getters and setters, so the
 * class keeps no rules between them and a new instance starts with every float at 0 and every flag
 * false.
 */
namespace Dalnolix.SelviLor.Test.Entitys{
    public class FdoInfo
    {
        /// <summary>
        /// Nothing keeps EjeXMin below EjeXMax or SelectorX1 below SelectorX2; code that draws from
        /// these values has to handle reversed or equal pairs.
        /// </summary>
        private float m_EjeXMin;
        private float m_EjeXMax;
        private float m_EjeYMax;
        private bool m_SelectorVisible;
        private float m_SelectorX1;
        private float m_SelectorX2;
        private bool m_CursorPpalVisible;
        private float m_CursorPpalX;
        private bool m_CursorSecdVisible;
        private float m_CursorSecdX;
        /// <summary>
        /// Turning CursorPerdVisible off leaves CursorPerdX and CursorPerdDelta unchanged, so their
        /// values survive hiding and showing the cursor.
        /// </summary>
        private bool m_CursorPerdVisible;
        private float m_CursorPerdX;
        private float m_CursorPerdDelta;

        public FdoInfo()
        {
        }

        public float EjeXMin
        {
            get { return m_EjeXMin; }
            set { m_EjeXMin = value; }
        }

        public float EjeXMax
        {
            get { return m_EjeXMax; }
            set { m_EjeXMax = value; }
        }

        public float EjeYMax
        {
            get { return m_EjeYMax; }
            set { m_EjeYMax = value; }
        }

        public bool SelectorVisible
        {
            get { return m_SelectorVisible; }
            set { m_SelectorVisible = value; }
        }
        public float SelectorX1
        {
            get { return m_SelectorX1; }
            set { m_SelectorX1 = value; }
        }
        public float SelectorX2
        {
            get { return m_SelectorX2; }
            set { m_SelectorX2 = value; }
        }

        public bool CursorPpalVisible
        {
            get { return m_CursorPpalVisible; }
            set { m_CursorPpalVisible = value; }
        }
        public float CursorPpalX
        {
            get { return m_CursorPpalX; }
            set { m_CursorPpalX = value; }
        }
        public bool CursorSecdVisible
        {
            get { return m_CursorSecdVisible; }
            set { m_CursorSecdVisible = value; }
        }
        public float CursorSecdX
        {
            get { return m_CursorSecdX; }
            set { m_CursorSecdX = value; }
        }
        public bool CursorPerdVisible
        {
            get { return m_CursorPerdVisible; }
            set { m_CursorPerdVisible = value; }
        }
        public float CursorPerdX
        {
            get { return m_CursorPerdX; }
            set { m_CursorPerdX = value; }
        }
        public float CursorPerdDelta
        {
            get { return m_CursorPerdDelta; }
            set { m_CursorPerdDelta = value; }
        }



    }//end class FdoInfo

}//end namespace Dalnolix.SelviLor.Test.Entitys
