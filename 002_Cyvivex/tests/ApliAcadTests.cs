using System;
using System.IO;
using System.Linq;
using Microsoft.Win32;
using Xunit;

namespace Cyvivex.Tests
{
    public class ApliAcadTests
    {
        static ApliAcadTests()
        {
            // Mono keeps HKEY_LOCAL_MACHINE in this folder: the machine's own registry is never touched.
            string carpeta = Path.Combine(Path.GetTempPath(), "cyvivex-reg-" + Guid.NewGuid().ToString("N"));
            Environment.SetEnvironmentVariable("MONO_REGISTRY_PATH", carpeta);
            foreach (string clave in new[] {
                @"R19.1\ACAD-D001:40A\Applications",  // AutoCAD 2014, español, instalado
                @"R19.1\ACAD-D001:4FF\Applications",  // idioma desconocido
                @"R19.1\ACAD-D006:409",               // sin clave Applications
                @"R19.1\ACAD-D009:409\Applications",  // AutoCAD LT: fuera de Vars.AppNums
                @"R20.0\ACAD-E002:407\Applications" })
                Registry.LocalMachine.CreateSubKey(@"Software\Autodesk\AutoCAD\" + clave).Close();
        }

        // La regla de los programas: versión en Vars.GrupoVers y número en Vars.AppNums
        static bool Filtro(ApliAcad apli)
        {
            return Vars.GrupoVers.Contains(apli.GrupoAplic.NumVers) && Vars.AppNums.Contains(apli.ClaveAplic.Substring(6));
        }

        [Fact]
        public void FindsInstalledApplicationsWithKnownLanguageAndApplicationsKey()
        {
            var apps = ApliAcad.BuscaAplicacionesInstaladas(Filtro);

            Assert.Equal(new[] { "AutoCAD Map 3D 2015 - German", "AutoCAD 2014 - Spanish" }, apps.Select(a => a.NomAplicLocal));
            var autocad = apps[1];
            Assert.Equal(@"Software\Autodesk\AutoCAD\R19.1\acad-d001:40a", autocad.ClaveReg, StringComparer.OrdinalIgnoreCase);
            Assert.Equal("ESP", autocad.Idioma.Clave);
        }

        [Fact]
        public void NothingFoundGivesNull()
        {
            Assert.Null(ApliAcad.BuscaAplicacionesInstaladas(apli => apli.GrupoAplic.NumVers == "18.1"));
        }
    }
}
