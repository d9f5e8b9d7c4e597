/*
 * Groups the enumerations used by the entity classes for magnitude, frequency unit and analysis
 * kind, as nested types of Enums.
 */
namespace Dalnolix.SelviLor.Test.Entitys
{
    public class Enums
    {
        /// <summary>
        /// Numbering starts at 1, so default(EMagnitud) is 0 and matches no member.
        /// </summary>
        public enum EMagnitud
        {
            Aceleracion = 1,
            Velocidad = 2,
            Desplazamiento = 3,
            Envolvente = 4,

            Tension = 5,
            Corriente = 6,

            Presion = 7,
            Fuerza = 8,
            Torque = 9,

            Fase = 10,
            
            Rpm = 11
        };

        public enum EFrecCtUnidad
        {
            Hz = 0,
            kHz = 1,
            Cpm = 2,
            X = 3
        };


        public enum ETipoDeAnalisis
        {
            Espectro = 0,
            FormaDeOnda = 1
        };

    }
}
