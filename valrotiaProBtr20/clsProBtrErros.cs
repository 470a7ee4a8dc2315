using System.Runtime.InteropServices;

namespace valrotiaProBtr20
{
    /// <summary>
    /// The error list a clsProBtr20 hands out through Erro: the number and description of the
    /// last error, 0 after a success.
    /// </summary>
    [ComImport]
    [Guid("0F2146A7-2327-49D9-9E3A-FE0B649954AB")]
    [CoClass(typeof(clsProBtrErrosClass))]
    public interface clsProBtrErros : _clsProBtrErros, __clsProBtrErros_Event
    {
        int Numero
        {
            get;
        }

        string Descricao
        {
            [return: MarshalAs(UnmanagedType.BStr)]
            get;
        }
    }
}
