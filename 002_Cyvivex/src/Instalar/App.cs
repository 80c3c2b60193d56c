using System.Windows;

namespace Instalar
{
    public partial class App
    {
    }
}
