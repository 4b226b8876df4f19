/*
 * Reads a control's data bindings and adds one to a given list, which returns the new binding, or
 * removes one.
 */
namespace Infragistics.Web.UI.Design {
    public interface IProvideDataBindingInfo {
        Infragistics.Web.UI.Framework.Data.DataBindingCollection GetDataBindings();
        Infragistics.Web.UI.Framework.Data.DataBinding AddDataBinding(System.Collections.IList items);
        void RemoveDataBinding(Infragistics.Web.UI.Framework.Data.DataBinding item);
    }
}
