/*
 * Converters that let the designer serializer describe a service or behavior registration as a
 * call to a method of RegistrationExpression. Most classes override only GetRegisterMethodName.
 * The message box and dialog converters also override CreateInstanceDescriptor: they inspect the
 * serializer parameters, choose the method or overload, and build an InstanceDescriptor that pairs
 * that MethodInfo with its argument array. The dialog converters switch to an Xtra registration
 * method when a non-default dialog style is present, and otherwise defer to the base converter.
 */
using System;
using System.ComponentModel.Design.Serialization;
using System.Linq;
using System.Reflection;
using System.Windows;
using System.Windows.Forms;
using DevExpress.Utils.CommonDialogs;
using DevExpress.Utils.MVVM;
using DevExpress.Utils.MVVM.Services;
namespace DevExpress.Utils.MVVM.Design {
    public class DispatcherServiceRegistrationExpressionConverter : ServiceRegistrationExpressionConverter {
        protected override string GetRegisterMethodName() { return "RegisterDispatcherService"; }
    }
    public class MessageBoxServiceRegistrationExpressionConverter : ServiceRegistrationExpressionConverter {
        /// <summary>
        /// Picks one of two RegisterMessageBoxService overloads depending on whether slot 3 holds a
        /// window. The array must have at least four elements, or indexing slot 3 throws. The
        /// overload with a window takes the window before the message box type, so the arguments
        /// are reordered. For example, {name, true, type, form} becomes {name, true, form, type}.
        /// </summary>
        protected override InstanceDescriptor CreateInstanceDescriptor(object[] serializerParameters) {
            // An entry that is null or not an IWin32Window falls through to the overload without a
            // window.
            var controller = serializerParameters[3] as IWin32Window;
            if(controller != null) {
                var methodInfo = typeof(RegistrationExpression).GetMethod(GetRegisterMethodName(), new Type[] { typeof(string), typeof(bool), typeof(IWin32Window), typeof(DefaultMessageBoxServiceType) });
                return new InstanceDescriptor(methodInfo, new object[] { serializerParameters[0], serializerParameters[1], controller, serializerParameters[2] });
            } else {
                // Only the first three slots are passed on, matching the three-parameter overload,
                // so slot 3 is dropped.
                var methodInfo = typeof(RegistrationExpression).GetMethod(GetRegisterMethodName(), new Type[] { typeof(string), typeof(bool), typeof(DefaultMessageBoxServiceType) });
                return new InstanceDescriptor(methodInfo, new object[] { serializerParameters[0], serializerParameters[1], serializerParameters[2] });
            }
        }
        /// <summary>
        /// CreateInstanceDescriptor above also uses this name to look up both overloads.
        /// </summary>
        protected override string GetRegisterMethodName() { return "RegisterMessageBoxService"; }
    }
    public class DialogServiceRegistrationExpressionConverter : ServiceRegistrationExpressionConverter {
        protected override string GetRegisterMethodName() { return "RegisterDialogService"; }
    }
    public class DocumentManagerServiceRegistrationExpressionConverter : ServiceRegistrationExpressionConverter {
        protected override string GetRegisterMethodName() { return "RegisterDocumentManagerService"; }
    }
    public class WindowedDocumentManagerServiceRegistrationExpressionConverter : ServiceRegistrationExpressionConverter {
        protected override string GetRegisterMethodName() { return "RegisterWindowedDocumentManagerService"; }
    }
    public class NavigationServiceRegistrationExpressionConverter : ServiceRegistrationExpressionConverter {
        protected override string GetRegisterMethodName() { return "RegisterNavigationService"; }
    }
    public class ConfirmationBehaviorRegistrationExpressionConverter : ServiceRegistrationExpressionConverter {
        protected override string GetRegisterMethodName() { return "RegisterConfirmation"; }
    }
    public class EventToCommandBehaviorRegistrationExpressionConverter : ServiceRegistrationExpressionConverter {
        protected override string GetRegisterMethodName() { return "RegisterEventToCommand"; }
    }
    public class EventToCommandBehaviorParameterizedRegistrationExpressionConverter : ServiceRegistrationExpressionConverter {
        protected override string GetRegisterMethodName() { return "RegisterEventToCommandParameterized"; }
    }
    public class NotificationServiceRegistrationExpressionConverter : ServiceRegistrationExpressionConverter {
        protected override string GetRegisterMethodName() { return "RegisterNotificationService"; }
    }
    public class SplashScreenServiceRegistrationExpressionConverter : ServiceRegistrationExpressionConverter {
        protected override string GetRegisterMethodName() { return "RegisterSplashScreenService"; }
    }
    public class LayoutSerializationServiceRegistrationExpressionConverter : ServiceRegistrationExpressionConverter {
        protected override string GetRegisterMethodName() { return "RegisterLayoutSerializationService"; }
    }
    /// <summary>
    /// Base for dialog converters whose serializer parameters may carry a TDialogStyle value.
    /// Subclasses supply the Xtra method name and the test for the default style.
    /// </summary>
    public abstract class DialogServiceRegistrationExpressionConverterBase<TDialogStyle> : ServiceRegistrationExpressionConverter {
        protected abstract string GetXtraRegisterMethodName();
        protected abstract bool IsDefaultDialogStyleValue(TDialogStyle style);
        protected override InstanceDescriptor CreateInstanceDescriptor(object[] serializerParameters) {
            // Null entries fail the is-test, so the result is null when no non-null TDialogStyle
            // is present. If several match, the last one is used.
            object dialogStyleParameter = serializerParameters.LastOrDefault(x => x is TDialogStyle);
            if(dialogStyleParameter != null) {
                // A non-default style selects the Xtra registration method, which receives every
                // parameter unchanged, including the style.
                if(!IsDefaultDialogStyleValue((TDialogStyle)dialogStyleParameter)) {
                    // The lookup is by name alone, so the method must not be overloaded; otherwise
                    // GetMethod throws AmbiguousMatchException.
                    var methodInfo = typeof(RegistrationExpression).GetMethod(GetXtraRegisterMethodName());
                    return new InstanceDescriptor(methodInfo, serializerParameters);
                } else {
                    // A default style is removed so the base builds the plain registration as if
                    // no style had been given. The comparison is by reference, so only slots
                    // holding that same boxed object are removed.
                    return base.CreateInstanceDescriptor(serializerParameters.Where(x => x != dialogStyleParameter).ToArray());
                }
            }
            // With no style present, the plain registration is built from the parameters exactly
            // as given.
            return base.CreateInstanceDescriptor(serializerParameters);
        }
    }
    public abstract class FileDialogServiceRegistrationExpressionConverter : DialogServiceRegistrationExpressionConverterBase<FileBrowserStyle> {
        /// <summary>
        /// Only a style equal to default(FileBrowserStyle) keeps the standard open or save file
        /// registration.
        /// </summary>
        protected override bool IsDefaultDialogStyleValue(FileBrowserStyle style) { return style == default(FileBrowserStyle); }
    }
    public class OpenFileDialogServiceRegistrationExpressionConverter : FileDialogServiceRegistrationExpressionConverter {
        protected override string GetRegisterMethodName() { return "RegisterOpenFileDialogService"; }
        protected override string GetXtraRegisterMethodName() { return "RegisterXtraOpenFileDialogService"; }
    }
    public class SaveFileDialogServiceRegistrationExpressionConverter : FileDialogServiceRegistrationExpressionConverter {
        protected override string GetRegisterMethodName() { return "RegisterSaveFileDialogService"; }
        protected override string GetXtraRegisterMethodName() { return "RegisterXtraSaveFileDialogService"; }
    }
    public class FolderBrowserDialogServiceRegistrationExpressionConverter : DialogServiceRegistrationExpressionConverterBase<FolderBrowserStyle> {
        protected override string GetRegisterMethodName() { return "RegisterFolderBrowserDialogService"; }
        protected override string GetXtraRegisterMethodName() { return "RegisterXtraFolderBrowserDialogService"; }
        /// <summary>
        /// Any other folder browser style leads to RegisterXtraFolderBrowserDialogService being
        /// used.
        /// </summary>
        protected override bool IsDefaultDialogStyleValue(FolderBrowserStyle style) { return style == default(FolderBrowserStyle); }
    }
}
