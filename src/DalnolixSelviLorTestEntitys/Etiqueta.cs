/*
 * Defines a label with a name, a frequency unit and a frequency value, and a collection type that
 * holds only such labels. ColeccionDeEtiquetas wraps CollectionBase: its typed methods forward to
 * the inherited List, and the overridden hooks reject anything that is not an Etiqueta, including
 * values passed through the untyped IList interface.
 */
using System;
using System.Collections;


namespace Dalnolix.SelviLor.Test.Entitys{
    //-----------------------------------------
    //CLASE ESTANDAR: ETIQUETA
    //-----------------------------------------          
    public class Etiqueta
    {
        private string m_Nombre;        
        /// <summary>
        /// Defaults to Hz, the member numbered 0, until set.
        /// </summary>
        private Enums.EFrecCtUnidad m_Unidad;
        private float m_Frecuencia;
        
        
	    public Etiqueta ()
	    {}
	    
	    public string Nombre
        {
            get { return m_Nombre; }
            set { m_Nombre = value; }
        }
        
        public Enums.EFrecCtUnidad Unidad
        {
            get { return m_Unidad; }
            set { m_Unidad = value; }
        }
        
        public float Frecuencia
        {
            get { return m_Frecuencia; }
            set { m_Frecuencia = value; }
        }
        
    }//end class
    
    
    //-----------------------------------------
    //COLECCION ESTANDAR: COLECCION DE ETIQUETAS
    //-----------------------------------------    
    public class ColeccionDeEtiquetas : CollectionBase
    {
        public ColeccionDeEtiquetas()
        {
          // Nothing to do.
        }

        /// <summary>
        /// The getter casts the stored object back to Etiqueta; an index outside 0 to Count-1
        /// throws ArgumentOutOfRangeException.
        /// </summary>
        public Etiqueta this[int index]
        {
            get
            {
                return((Etiqueta) List[index]);
            }
            set
            {
                    List[index] = value;
            }
        }

        /// <summary>
        /// Returns the zero-based position of the new label, which is Count-1 after the call.
        /// </summary>
        public int Add(Etiqueta value)
        {
            return(List.Add(value));
        }
        
        /// <summary>
        /// IndexOf, Contains and Remove compare with Equals, which Etiqueta does not override, so
        /// they match only the same object, not another label with equal fields.
        /// </summary>
        public int IndexOf(Etiqueta value)
        {
            return(List.IndexOf(value));
        }

        public void Insert(int index, Etiqueta value)
        {
            List.Insert(index, value);
        }

        public void Remove(Etiqueta value)
        {
            List.Remove(value);
        }

        public bool Contains(Etiqueta value)
        {
            return List.Contains(value);
        }
        
    
        protected override void OnInsert(int index, object value)
        {
            if (! (value is Etiqueta))
                throw new ArgumentException("value must be of type Etiqueta.", "value");
        }

        protected override void OnRemove(int index, object value)
        {
            if (! (value is Etiqueta))
                throw new ArgumentException("value must be of type Etiqueta.", "value");
        }

        protected override void OnSet(int index, object oldValue, object newValue)
        {
            if (! (newValue is Etiqueta))
                throw new ArgumentException("newValue must be of type Etiqueta.", "value");
        }

        /// <summary>
        /// CollectionBase runs OnValidate before the other hooks on every change; since null is not
        /// an Etiqueta, null is rejected with ArgumentException.
        /// </summary>
        protected override void OnValidate(object value)
        {
            if (! (value is Etiqueta))
                throw new ArgumentException("value must be of type Etiqueta.", "value");
        }
    }//end Collection
    

}//end namespace
