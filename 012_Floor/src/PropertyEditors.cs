/*
 * Two modal property-grid editors. The first edits text in an input box titled with the property's
 * display name. The second picks from CAD: it returns BanCyvatix's bilishiqu result for float
 * values and PickGirderLineLayerName's result otherwise. An empty string from either input keeps
 * the old value.
 */
using System;
using System.ComponentModel;
using System.Drawing.Design;
using Publics;
using Floor;

namespace 工程数据管理
{
    /// <summary>
    /// 设置表中的文字编辑:弹出输入框修改
    /// </summary>
    public class PropertyEditor : UITypeEditor
    {
        public override UITypeEditorEditStyle GetEditStyle(ITypeDescriptorContext context)
        {
            return UITypeEditorEditStyle.Modal;
        }

        public override object EditValue(ITypeDescriptorContext context, IServiceProvider provider, object value)
        {
            // With no context, the input box gets an empty title.
            string name = context == null ? "" : context.PropertyDescriptor.DisplayName;
            string str = InputBox1.ShowInputBox("设置", name, "" + value);
            return str == "" ? value : str;
        }
    }
}

namespace Wb_工程名
{
    /// <summary>
    /// 从CAD拾取:可栏选图层拾取层名,比例拾取两段已知距离
    /// </summary>
    public class PickupText : UITypeEditor
    {
        public override UITypeEditorEditStyle GetEditStyle(ITypeDescriptorContext context)
        {
            return UITypeEditorEditStyle.Modal;
        }

        public override object EditValue(ITypeDescriptorContext context, IServiceProvider provider, object value)
        {
            BanCyvatix bc = new BanCyvatix();
            // A float value is returned exactly as bilishiqu gives it, with no empty check.
            if (value is float)
                return bc.bilishiqu();
            string str = bc.PickGirderLineLayerName("" + value);
            return str == "" ? value : str;
        }
    }
}
