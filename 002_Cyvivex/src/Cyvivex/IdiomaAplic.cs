namespace Cyvivex
{
    using System;
    using System.Collections.Generic;
    using System.Linq;

    /// <summary>
    /// Estructura idioma: Tienen el idioma y los nombres de idioma
    /// </summary>
    public class IdiomaAplic
    {
        private static List<IdiomaAplic> _listaIDs = null;

        private IdiomaAplic(string idReg, string claveIdioma, string nombreIdioma)
        {
            this.LocaleId = idReg;
            this.Clave = claveIdioma;
            this.Nombre = nombreIdioma;
        }

        private static void CreaListaIdiomas(bool recrear)
        {
            if (_listaIDs == null || recrear)
            {
                _listaIDs = new List<IdiomaAplic>();
                _listaIDs.Add(new IdiomaAplic("409", "ENU", "English"));
                _listaIDs.Add(new IdiomaAplic("407", "DEU", "German"));
                _listaIDs.Add(new IdiomaAplic("40C", "FRA", "French"));
                _listaIDs.Add(new IdiomaAplic("410", "ITA", "Italian"));
                _listaIDs.Add(new IdiomaAplic("40A", "ESP", "Spanish"));
                _listaIDs.Add(new IdiomaAplic("415", "PLK", "Polish"));
                _listaIDs.Add(new IdiomaAplic("40E", "HUN", "Hungarian"));
                _listaIDs.Add(new IdiomaAplic("405", "CSY", "Czech"));
                _listaIDs.Add(new IdiomaAplic("419", "RUS", "Russian"));
                _listaIDs.Add(new IdiomaAplic("416", "PTB", "Brazilian Portuguese"));
                _listaIDs.Add(new IdiomaAplic("804", "CHS", "Simplified Chinese"));
                _listaIDs.Add(new IdiomaAplic("404", "CHT", "Traditional Chinese"));
                _listaIDs.Add(new IdiomaAplic("412", "KOR", "Korean"));
                _listaIDs.Add(new IdiomaAplic("411", "JPN", "Japanese"));
            }
        }

        /// <summary>
        /// Retorna un objeto del idioma
        /// </summary>
        /// <param name="idReg"></param>
        /// <returns></returns>
        internal static IdiomaAplic Idioma(string idReg)
        {
            CreaListaIdiomas(false);
            return _listaIDs.FirstOrDefault(ele => ele.LocaleId.ToUpper() == idReg.ToUpper());
        }

        /// <summary> Nombre del idioma </summary>
        internal string Nombre { get; private set; }
        /// <summary> Clave del idioma a mostrar en pantalla </summary>
        internal string Clave { get; private set; }
        /// <summary> IDREG con el que el registro identifica al idioma </summary>
        internal string LocaleId { get; private set; }
    }
}
