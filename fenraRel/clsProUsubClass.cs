/*
 * Declares a COM-imported class that gives managed code a way to call a dispatch-based component.
 * Every member is an extern stub with no managed body, and the runtime forwards each call across
 * COM interop. Indexed string properties appear as get_/set_ method pairs. The two methods of each
 * pair share one DispId, take a short index and pass text as BSTRs. Besides the properties there
 * are operations that return bool or nothing and take enums from valrotiaProBtr20 or a string. Any
 * state kept between calls lives inside the COM object, so the required call order is enforced by
 * that component and not by these declarations.
 */
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;
using valrotiaProBtr20;

namespace fenraRel
{
    /// <summary>
    /// The Guid is the CLSID the runtime uses to create the underlying COM object when this class
    /// is constructed with new, so it must match the registered component. ClassInterfaceType.None
    /// means no class interface is generated, and callers reach the members through clsProUsub and
    /// _clsProUsub. The TypeLibType flags mirror type-library attributes and add no managed
    /// behavior of their own.
    /// </summary>
    [ComImport, Guid("CF05B217-416A-4D0F-B7A8-2FB7883E7AB8"), TypeLibType(TypeLibTypeFlags.FAppObject | TypeLibTypeFlags.FCanCreate | TypeLibTypeFlags.FPreDeclId), ClassInterface(ClassInterfaceType.None)]
    public class clsProUsubClass : clsProUsub, _clsProUsub
    {

        /// <summary>
        /// The getter and setter of one indexed property share DispId 1745027094. A late-bound
        /// caller tells them apart by the dispatch call kind, property get versus property put, and
        /// not by the id. Because the index is a short, only values from -32768 to 32767 can be
        /// sent, and the component decides which of those it accepts.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), DispId(1745027094)]
        [return: MarshalAs(UnmanagedType.BStr)]
        public virtual extern string get_EstacaoPermitida0([In] short v_iIndex);
        /// <summary>
        /// The index comes first and the new value last, which matches the COM rule that a property
        /// put's value is the final argument. Reordering these parameters would break the call.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), DispId(1745027094)]
        public virtual extern void set_EstacaoPermitida0([In] short v_iIndex, [MarshalAs(UnmanagedType.BStr), In] string v_sValor);
        /// <summary>
        /// Each following EstacaoPermitida pair repeats the same shape, with a DispId one lower
        /// than the pair before it. For example, pair 0 uses 1745027094, pair 1 uses 1745027093,
        /// and the series continues down to 1745027085 for pair 9.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), DispId(1745027093)]
        [return: MarshalAs(UnmanagedType.BStr)]
        public virtual extern string get_EstacaoPermitida1([In] short v_iIndex);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), DispId(1745027093)]
        public virtual extern void set_EstacaoPermitida1([In] short v_iIndex, [MarshalAs(UnmanagedType.BStr), In] string v_sValor);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), DispId(1745027092)]
        [return: MarshalAs(UnmanagedType.BStr)]
        public virtual extern string get_EstacaoPermitida2([In] short v_iIndex);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), DispId(1745027092)]
        public virtual extern void set_EstacaoPermitida2([In] short v_iIndex, [MarshalAs(UnmanagedType.BStr), In] string v_sValor);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), DispId(1745027091)]
        [return: MarshalAs(UnmanagedType.BStr)]
        public virtual extern string get_EstacaoPermitida3([In] short v_iIndex);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), DispId(1745027091)]
        public virtual extern void set_EstacaoPermitida3([In] short v_iIndex, [MarshalAs(UnmanagedType.BStr), In] string v_sValor);
        /// <summary>
        /// BStr marshaling turns the returned BSTR into a managed string and releases the native
        /// copy. A null managed string passed to a setter is sent as a null BSTR.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), DispId(1745027090)]
        [return: MarshalAs(UnmanagedType.BStr)]
        public virtual extern string get_EstacaoPermitida4([In] short v_iIndex);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), DispId(1745027090)]
        public virtual extern void set_EstacaoPermitida4([In] short v_iIndex, [MarshalAs(UnmanagedType.BStr), In] string v_sValor);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), DispId(1745027089)]
        [return: MarshalAs(UnmanagedType.BStr)]
        public virtual extern string get_EstacaoPermitida5([In] short v_iIndex);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), DispId(1745027089)]
        public virtual extern void set_EstacaoPermitida5([In] short v_iIndex, [MarshalAs(UnmanagedType.BStr), In] string v_sValor);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), DispId(1745027088)]
        [return: MarshalAs(UnmanagedType.BStr)]
        public virtual extern string get_EstacaoPermitida6([In] short v_iIndex);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), DispId(1745027088)]
        public virtual extern void set_EstacaoPermitida6([In] short v_iIndex, [MarshalAs(UnmanagedType.BStr), In] string v_sValor);
        /// <summary>
        /// DispIds must stay exactly as declared, because dispatch callers bind to members by
        /// number rather than by name, so renaming a method here is harmless but changing its
        /// DispId is not.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), DispId(1745027087)]
        [return: MarshalAs(UnmanagedType.BStr)]
        public virtual extern string get_EstacaoPermitida7([In] short v_iIndex);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), DispId(1745027087)]
        public virtual extern void set_EstacaoPermitida7([In] short v_iIndex, [MarshalAs(UnmanagedType.BStr), In] string v_sValor);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), DispId(1745027086)]
        [return: MarshalAs(UnmanagedType.BStr)]
        public virtual extern string get_EstacaoPermitida8([In] short v_iIndex);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), DispId(1745027086)]
        public virtual extern void set_EstacaoPermitida8([In] short v_iIndex, [MarshalAs(UnmanagedType.BStr), In] string v_sValor);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), DispId(1745027085)]
        [return: MarshalAs(UnmanagedType.BStr)]
        public virtual extern string get_EstacaoPermitida9([In] short v_iIndex);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), DispId(1745027085)]
        public virtual extern void set_EstacaoPermitida9([In] short v_iIndex, [MarshalAs(UnmanagedType.BStr), In] string v_sValor);
        /// <summary>
        /// The EstacaoRemota pairs continue the descending numbering but start at 1745027083, so no
        /// member in this class uses 1745027084. Pair 0 takes 1745027083, and the series runs down
        /// to 1745027074 for pair 9.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), DispId(1745027083)]
        [return: MarshalAs(UnmanagedType.BStr)]
        public virtual extern string get_EstacaoRemota0([In] short v_iIndex);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), DispId(1745027083)]
        public virtual extern void set_EstacaoRemota0([In] short v_iIndex, [MarshalAs(UnmanagedType.BStr), In] string v_sValor);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), DispId(1745027082)]
        [return: MarshalAs(UnmanagedType.BStr)]
        public virtual extern string get_EstacaoRemota1([In] short v_iIndex);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), DispId(1745027082)]
        public virtual extern void set_EstacaoRemota1([In] short v_iIndex, [MarshalAs(UnmanagedType.BStr), In] string v_sValor);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), DispId(1745027081)]
        [return: MarshalAs(UnmanagedType.BStr)]
        public virtual extern string get_EstacaoRemota2([In] short v_iIndex);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), DispId(1745027081)]
        public virtual extern void set_EstacaoRemota2([In] short v_iIndex, [MarshalAs(UnmanagedType.BStr), In] string v_sValor);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), DispId(1745027080)]
        [return: MarshalAs(UnmanagedType.BStr)]
        public virtual extern string get_EstacaoRemota3([In] short v_iIndex);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), DispId(1745027080)]
        public virtual extern void set_EstacaoRemota3([In] short v_iIndex, [MarshalAs(UnmanagedType.BStr), In] string v_sValor);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), DispId(1745027079)]
        [return: MarshalAs(UnmanagedType.BStr)]
        public virtual extern string get_EstacaoRemota4([In] short v_iIndex);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), DispId(1745027079)]
        public virtual extern void set_EstacaoRemota4([In] short v_iIndex, [MarshalAs(UnmanagedType.BStr), In] string v_sValor);
        /// <summary>
        /// Getter and setter must carry the same DispId as each other. If the two drifted apart, a
        /// late-bound put would land on a different member from the matching get.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), DispId(1745027078)]
        [return: MarshalAs(UnmanagedType.BStr)]
        public virtual extern string get_EstacaoRemota5([In] short v_iIndex);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), DispId(1745027078)]
        public virtual extern void set_EstacaoRemota5([In] short v_iIndex, [MarshalAs(UnmanagedType.BStr), In] string v_sValor);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), DispId(1745027077)]
        [return: MarshalAs(UnmanagedType.BStr)]
        public virtual extern string get_EstacaoRemota6([In] short v_iIndex);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), DispId(1745027077)]
        public virtual extern void set_EstacaoRemota6([In] short v_iIndex, [MarshalAs(UnmanagedType.BStr), In] string v_sValor);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), DispId(1745027076)]
        [return: MarshalAs(UnmanagedType.BStr)]
        public virtual extern string get_EstacaoRemota7([In] short v_iIndex);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), DispId(1745027076)]
        public virtual extern void set_EstacaoRemota7([In] short v_iIndex, [MarshalAs(UnmanagedType.BStr), In] string v_sValor);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), DispId(1745027075)]
        [return: MarshalAs(UnmanagedType.BStr)]
        public virtual extern string get_EstacaoRemota8([In] short v_iIndex);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), DispId(1745027075)]
        public virtual extern void set_EstacaoRemota8([In] short v_iIndex, [MarshalAs(UnmanagedType.BStr), In] string v_sValor);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), DispId(1745027074)]
        [return: MarshalAs(UnmanagedType.BStr)]
        public virtual extern string get_EstacaoRemota9([In] short v_iIndex);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), DispId(1745027074)]
        public virtual extern void set_EstacaoRemota9([In] short v_iIndex, [MarshalAs(UnmanagedType.BStr), In] string v_sValor);
        /// <summary>
        /// DataCancelamento follows the same indexed string pattern with DispId 1745027073. That is
        /// one below EstacaoRemota9 and the lowest id among the properties.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), DispId(1745027073)]
        [return: MarshalAs(UnmanagedType.BStr)]
        public virtual extern string get_DataCancelamento([In] short v_iIndex);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), DispId(1745027073)]
        public virtual extern void set_DataCancelamento([In] short v_iIndex, [MarshalAs(UnmanagedType.BStr), In] string v_sValor);
        /// <summary>
        /// The operations use a separate DispId range that starts at 1610809381 and counts upward.
        /// It is unrelated to the descending property numbers. The bool result arrives from COM as
        /// a VARIANT_BOOL and is converted to a managed true or false.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), DispId(1610809381)]
        public virtual extern bool Criar();
        /// <summary>
        /// Both parameters are optional. When a caller omits them, the compiler supplies
        /// default(ProBtr20_ModoAberturaEnum), the enum's zero value, and an empty string. These
        /// defaults are compiled into each caller, so changing them here affects only callers that
        /// are recompiled afterwards.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), DispId(1610809382)]
        public virtual extern bool Abrir([In] ProBtr20_ModoAberturaEnum v_eModoAbertura = default(ProBtr20_ModoAberturaEnum), [MarshalAs(UnmanagedType.BStr), In] string v_sNomeProprietario = "");
        /// <summary>
        /// Unlike Abrir, Ler has no default, so every caller must pass a
        /// ProBtr20_OperacaoLeituraEnum value explicitly. The bool result is the only outcome this
        /// declaration reports back.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), DispId(1610809383)]
        public virtual extern bool Ler([In] ProBtr20_OperacaoLeituraEnum v_eOperacao);
        /// <summary>
        /// AdicionarNovo returns nothing, so success or failure cannot come back as a value. A
        /// failing HRESULT from the component still reaches the caller as a managed exception.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), DispId(1610809384)]
        public virtual extern void AdicionarNovo();
        /// <summary>
        /// The DispIds jump here from 1610809384 to 1610809391, and no member of this class uses
        /// the ids in between. A false result and a thrown COMException are separate outcomes that
        /// a caller may need to handle differently.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), DispId(1610809391)]
        public virtual extern bool Gravar();
        /// <summary>
        /// Excluir has the same parameterless, bool-returning shape as Gravar. The DispIds are
        /// consecutive: 1610809391 for Gravar and 1610809392 for Excluir.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), DispId(1610809392)]
        public virtual extern bool Excluir();
        /// <summary>
        /// Fechar also takes no arguments and returns bool. As with every extern member here, what
        /// it does to the component's internal state is defined by the COM object.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), DispId(1610809393)]
        public virtual extern bool Fechar();
        /// <summary>
        /// MontarChave0 takes a single BSTR argument and returns nothing. Its DispId, 1610809394,
        /// is the highest in the class, and a null string would reach the component as a null BSTR.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), DispId(1610809394)]
        public virtual extern void MontarChave0([MarshalAs(UnmanagedType.BStr), In] string v_sSiglaAplicativo);
    }
}
