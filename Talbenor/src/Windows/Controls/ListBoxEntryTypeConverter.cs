/*
 * Lets the Windows Forms code serializer turn a ListBoxEntry into a call to its (string, Panel)
 * constructor. It returns an InstanceDescriptor holding the constructor and the entry's name and
 * panel. Any other value or target type falls through to the base converter.
 */
using System;
using System.ComponentModel.Design;
using System.ComponentModel;
using System.ComponentModel.Design.Serialization;
using System.Collections;
using System.Reflection;
using System.Windows.Forms;
using System.Drawing.Design;

namespace Talbenor.Windows.Controls
{
    public class ListBoxEntryTypeConverter : TypeConverter
    {
        public override bool CanConvertTo(ITypeDescriptorContext context, Type destinationType)
        {
            bool lbRetVal = false;
            // Support for InstanceDescriptor is what lets the designer emit code for an entry.
            if (destinationType == typeof(InstanceDescriptor))
            {
                lbRetVal = true;
            }
            else
            {
                lbRetVal = base.CanConvertTo(context, destinationType);
            }
            return lbRetVal;
        }
        /// <summary>
        /// Builds an InstanceDescriptor for a ListBoxEntry; other values and destination types go to the base converter.
        /// </summary>
        public override object ConvertTo(ITypeDescriptorContext context, System.Globalization.CultureInfo culture, object value, Type destinationType)
        {
            InstanceDescriptor loInsDes = null;
            if (destinationType == typeof(InstanceDescriptor) && value is ListBoxEntry)
            {
                ListBoxEntry ld = value as ListBoxEntry;

                // The argument types must match the ListBoxEntry constructor exactly; otherwise
                // GetConstructor returns null.
                ConstructorInfo loConstructorInfo = typeof(ListBoxEntry).GetConstructor(new Type[] { typeof(string), typeof(Panel) });

                // The arguments follow the constructor's parameter order (name, then panel).
                // Passing true marks the descriptor as fully recreating the object.
                loInsDes = new InstanceDescriptor(loConstructorInfo as MemberInfo,
                                                    new ArrayList(new object[] { ld.EntryName , ld.RelatedPanel }), true);
            }

            return loInsDes ?? base.ConvertTo(context, culture, value, destinationType);
        }
    }
}
