// Stand-in for DevExpress.Utils.MVVM (run-time): the MVVMContext component (view model per type, bindings of control
// properties to view-model properties, service registrations), POCO view models, and the registration expressions with
// the type converters the Windows Forms designer serializes them through.
using System;
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.ComponentModel;
using System.ComponentModel.Design.Serialization;
using System.Globalization;
using System.Linq;
using System.Linq.Expressions;
using System.Reflection;
using System.Windows.Forms;
using DevExpress.Utils.MVVM.Services;

namespace DevExpress.Utils.MVVM
{
    public class MVVMContext : Component, ISupportInitialize
    {
        readonly Dictionary<Type, object> viewModels = new Dictionary<Type, object>();
        readonly RegistrationExpressionCollection registrationExpressions = new RegistrationExpressionCollection();

        public MVVMContext() { }
        public MVVMContext(IContainer container) { if (container != null) container.Add(this); }

        [DefaultValue(null)]
        public ContainerControl ContainerControl { get; set; }
        [DefaultValue(null)]
        public Type ViewModelType { get; set; }
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
        public RegistrationExpressionCollection RegistrationExpressions { get { return registrationExpressions; } }

        public void SetViewModel(Type viewModelType, object viewModel)
        {
            viewModels[viewModelType] = viewModel;
            if (ViewModelType == null) ViewModelType = viewModelType;
        }

        // The view model of the type: the one set, or a new one (made once).
        public TViewModel GetViewModel<TViewModel>()
        {
            object viewModel;
            if (!viewModels.TryGetValue(typeof(TViewModel), out viewModel))
            {
                viewModel = Internal.POCOSource.Create(typeof(TViewModel));
                viewModels[typeof(TViewModel)] = viewModel;
            }
            return (TViewModel)viewModel;
        }

        public MVVMContextFluentAPI<TViewModel> OfType<TViewModel>()
        {
            return new MVVMContextFluentAPI<TViewModel>(this);
        }

        void ISupportInitialize.BeginInit() { }
        void ISupportInitialize.EndInit() { }
    }

    public sealed class MVVMContextFluentAPI<TViewModel>
    {
        // x => x.Property, also when the property's value is converted to the binding's type.
        static MemberExpression GetMember(Expression body)
        {
            var unary = body as UnaryExpression;
            var member = (unary != null ? unary.Operand : body) as MemberExpression;
            if (member == null) throw new ArgumentException("A binding names a property: x => x.Property.");
            return member;
        }

        readonly MVVMContext context;
        internal MVVMContextFluentAPI(MVVMContext context) { this.context = context; }

        public TViewModel ViewModel { get { return context.GetViewModel<TViewModel>(); } }

        // The target's property gets the view-model property's value now and whenever the view model reports a change
        // of it (INotifyPropertyChanged); a change of the target's property (its <Property>Changed event) goes back to a
        // writable view-model property.
        public MVVMContextFluentAPI<TViewModel> SetBinding<TTarget, TValue>(TTarget target, Expression<Func<TTarget, TValue>> targetProperty, Expression<Func<TViewModel, TValue>> sourceProperty)
        {
            return SetBinding(target, targetProperty, sourceProperty, x => x, x => x);
        }

        // The same, with the value converted on its way to the target and back.
        public MVVMContextFluentAPI<TViewModel> SetBinding<TTarget, TValue, TSourceValue>(TTarget target, Expression<Func<TTarget, TValue>> targetProperty,
            Expression<Func<TViewModel, TSourceValue>> sourceProperty, Func<TSourceValue, TValue> convert, Func<TValue, TSourceValue> convertBack)
        {
            var targetMember = (PropertyInfo)GetMember(targetProperty.Body).Member;
            var sourceMember = GetMember(sourceProperty.Body).Member as PropertyInfo;
            var read = sourceProperty.Compile();
            string sourceName = GetMember(sourceProperty.Body).Member.Name;
            TViewModel viewModel = ViewModel;
            bool updating = false;
            Action toTarget = () =>
            {
                if (updating) return;
                updating = true;
                try { targetMember.SetValue(target, convert(read(viewModel)), null); }
                finally { updating = false; }
            };
            toTarget();
            var notify = viewModel as INotifyPropertyChanged;
            if (notify != null)
                notify.PropertyChanged += (s, e) =>
                {
                    if (string.IsNullOrEmpty(e.PropertyName) || e.PropertyName == sourceName) toTarget();
                };
            var changed = target == null ? null : target.GetType().GetEvent(targetMember.Name + "Changed");
            if (changed != null && changed.EventHandlerType == typeof(EventHandler) && sourceMember != null && sourceMember.CanWrite && convertBack != null)
                changed.AddEventHandler(target, (EventHandler)((s, e) =>
                {
                    if (updating) return;
                    updating = true;
                    try { sourceMember.SetValue(viewModel, convertBack((TValue)targetMember.GetValue(target, null)), null); }
                    finally { updating = false; }
                }));
            return this;
        }

        // A click on the control runs the view model's command.
        public MVVMContextFluentAPI<TViewModel> BindCommand(Control control, Expression<Action<TViewModel>> command)
        {
            var run = command.Compile();
            // Only the click is wired here, and the control's Enabled state is left alone whatever
            // the command's CanExecute counterpart would answer. DevExpress also keeps Enabled in
            // step with that method.
            control.Click += (s, e) => run(ViewModel);
            return this;
        }
    }

    public class RegistrationExpressionCollection : Collection<RegistrationExpression>
    {
        public void AddRange(RegistrationExpression[] expressions)
        {
            foreach (var expression in expressions) Add(expression);
        }
    }
}

namespace DevExpress.Utils.MVVM.Internal
{
    // View models: the stand-in has no proxy generation, so a view model is the object its factory makes.
    public static class POCOSource
    {
        public static T Create<T>(Func<T> factory) { return factory(); }
        /// <summary>
        /// A plain instance of the type, made through its public parameterless constructor. Its
        /// auto-implemented properties raise no PropertyChanged, so SetBinding follows them only
        /// when the type implements INotifyPropertyChanged itself. DevExpress instead makes an
        /// instance of a generated subclass whose virtual properties report their own changes.
        /// </summary>
        public static object Create(Type viewModelType) { return Activator.CreateInstance(viewModelType); }
    }
}

namespace DevExpress.Utils.MVVM.Services
{
    public enum DefaultMessageBoxServiceType { Default, XtraMessageBox, FlyoutMessageBox }
    public enum FileBrowserStyle { Default, Skin }
    public enum FolderBrowserStyle { Default, Skin }

    // The registration of a service (or behavior) with an MVVMContext, made by one of the static Register methods; the
    // designer writes it back as that call with the same arguments (SerializerParameters).
    public abstract class RegistrationExpression
    {
        protected RegistrationExpression(params object[] serializerParameters)
        {
            SerializerParameters = serializerParameters;
        }
        [Browsable(false)]
        public object[] SerializerParameters { get; private set; }
        public string Key { get { return SerializerParameters.Length > 0 ? SerializerParameters[0] as string : null; } }

        public static RegistrationExpression RegisterDispatcherService(string key, bool yieldToParent) { return new DispatcherServiceRegistrationExpression(key, yieldToParent); }
        public static RegistrationExpression RegisterMessageBoxService(string key, bool yieldToParent, DefaultMessageBoxServiceType type) { return new MessageBoxServiceRegistrationExpression(key, yieldToParent, type, null); }
        public static RegistrationExpression RegisterMessageBoxService(string key, bool yieldToParent, IWin32Window owner, DefaultMessageBoxServiceType type) { return new MessageBoxServiceRegistrationExpression(key, yieldToParent, type, owner); }
        public static RegistrationExpression RegisterDialogService(string key, bool yieldToParent) { return new DialogServiceRegistrationExpression(key, yieldToParent); }
        public static RegistrationExpression RegisterDocumentManagerService(string key, bool yieldToParent) { return new DocumentManagerServiceRegistrationExpression(key, yieldToParent); }
        public static RegistrationExpression RegisterWindowedDocumentManagerService(string key, bool yieldToParent) { return new WindowedDocumentManagerServiceRegistrationExpression(key, yieldToParent); }
        public static RegistrationExpression RegisterNavigationService(string key, bool yieldToParent) { return new NavigationServiceRegistrationExpression(key, yieldToParent); }
        public static RegistrationExpression RegisterConfirmation(string key, bool yieldToParent) { return new ConfirmationBehaviorRegistrationExpression(key, yieldToParent); }
        public static RegistrationExpression RegisterEventToCommand(string key, bool yieldToParent) { return new EventToCommandBehaviorRegistrationExpression(key, yieldToParent); }
        public static RegistrationExpression RegisterEventToCommandParameterized(string key, bool yieldToParent) { return new EventToCommandBehaviorParameterizedRegistrationExpression(key, yieldToParent); }
        public static RegistrationExpression RegisterNotificationService(string key, bool yieldToParent) { return new NotificationServiceRegistrationExpression(key, yieldToParent); }
        public static RegistrationExpression RegisterSplashScreenService(string key, bool yieldToParent) { return new SplashScreenServiceRegistrationExpression(key, yieldToParent); }
        public static RegistrationExpression RegisterLayoutSerializationService(string key, bool yieldToParent) { return new LayoutSerializationServiceRegistrationExpression(key, yieldToParent); }
        public static RegistrationExpression RegisterOpenFileDialogService(string key, bool yieldToParent) { return new OpenFileDialogServiceRegistrationExpression(key, yieldToParent); }
        public static RegistrationExpression RegisterXtraOpenFileDialogService(string key, bool yieldToParent, FileBrowserStyle style) { return new OpenFileDialogServiceRegistrationExpression(key, yieldToParent, style); }
        public static RegistrationExpression RegisterSaveFileDialogService(string key, bool yieldToParent) { return new SaveFileDialogServiceRegistrationExpression(key, yieldToParent); }
        public static RegistrationExpression RegisterXtraSaveFileDialogService(string key, bool yieldToParent, FileBrowserStyle style) { return new SaveFileDialogServiceRegistrationExpression(key, yieldToParent, style); }
        public static RegistrationExpression RegisterFolderBrowserDialogService(string key, bool yieldToParent) { return new FolderBrowserDialogServiceRegistrationExpression(key, yieldToParent); }
        public static RegistrationExpression RegisterXtraFolderBrowserDialogService(string key, bool yieldToParent, FolderBrowserStyle style) { return new FolderBrowserDialogServiceRegistrationExpression(key, yieldToParent, style); }
    }

    [TypeConverter("DevExpress.Utils.MVVM.Design.DispatcherServiceRegistrationExpressionConverter, DevExpress.Design")]
    sealed class DispatcherServiceRegistrationExpression : RegistrationExpression { public DispatcherServiceRegistrationExpression(params object[] p) : base(p) { } }
    [TypeConverter("DevExpress.Utils.MVVM.Design.MessageBoxServiceRegistrationExpressionConverter, DevExpress.Design")]
    sealed class MessageBoxServiceRegistrationExpression : RegistrationExpression { public MessageBoxServiceRegistrationExpression(params object[] p) : base(p) { } }
    [TypeConverter("DevExpress.Utils.MVVM.Design.DialogServiceRegistrationExpressionConverter, DevExpress.Design")]
    sealed class DialogServiceRegistrationExpression : RegistrationExpression { public DialogServiceRegistrationExpression(params object[] p) : base(p) { } }
    [TypeConverter("DevExpress.Utils.MVVM.Design.DocumentManagerServiceRegistrationExpressionConverter, DevExpress.Design")]
    sealed class DocumentManagerServiceRegistrationExpression : RegistrationExpression { public DocumentManagerServiceRegistrationExpression(params object[] p) : base(p) { } }
    [TypeConverter("DevExpress.Utils.MVVM.Design.WindowedDocumentManagerServiceRegistrationExpressionConverter, DevExpress.Design")]
    sealed class WindowedDocumentManagerServiceRegistrationExpression : RegistrationExpression { public WindowedDocumentManagerServiceRegistrationExpression(params object[] p) : base(p) { } }
    [TypeConverter("DevExpress.Utils.MVVM.Design.NavigationServiceRegistrationExpressionConverter, DevExpress.Design")]
    sealed class NavigationServiceRegistrationExpression : RegistrationExpression { public NavigationServiceRegistrationExpression(params object[] p) : base(p) { } }
    [TypeConverter("DevExpress.Utils.MVVM.Design.ConfirmationBehaviorRegistrationExpressionConverter, DevExpress.Design")]
    sealed class ConfirmationBehaviorRegistrationExpression : RegistrationExpression { public ConfirmationBehaviorRegistrationExpression(params object[] p) : base(p) { } }
    [TypeConverter("DevExpress.Utils.MVVM.Design.EventToCommandBehaviorRegistrationExpressionConverter, DevExpress.Design")]
    sealed class EventToCommandBehaviorRegistrationExpression : RegistrationExpression { public EventToCommandBehaviorRegistrationExpression(params object[] p) : base(p) { } }
    [TypeConverter("DevExpress.Utils.MVVM.Design.EventToCommandBehaviorParameterizedRegistrationExpressionConverter, DevExpress.Design")]
    sealed class EventToCommandBehaviorParameterizedRegistrationExpression : RegistrationExpression { public EventToCommandBehaviorParameterizedRegistrationExpression(params object[] p) : base(p) { } }
    [TypeConverter("DevExpress.Utils.MVVM.Design.NotificationServiceRegistrationExpressionConverter, DevExpress.Design")]
    sealed class NotificationServiceRegistrationExpression : RegistrationExpression { public NotificationServiceRegistrationExpression(params object[] p) : base(p) { } }
    [TypeConverter("DevExpress.Utils.MVVM.Design.SplashScreenServiceRegistrationExpressionConverter, DevExpress.Design")]
    sealed class SplashScreenServiceRegistrationExpression : RegistrationExpression { public SplashScreenServiceRegistrationExpression(params object[] p) : base(p) { } }
    [TypeConverter("DevExpress.Utils.MVVM.Design.LayoutSerializationServiceRegistrationExpressionConverter, DevExpress.Design")]
    sealed class LayoutSerializationServiceRegistrationExpression : RegistrationExpression { public LayoutSerializationServiceRegistrationExpression(params object[] p) : base(p) { } }
    [TypeConverter("DevExpress.Utils.MVVM.Design.OpenFileDialogServiceRegistrationExpressionConverter, DevExpress.Design")]
    sealed class OpenFileDialogServiceRegistrationExpression : RegistrationExpression { public OpenFileDialogServiceRegistrationExpression(params object[] p) : base(p) { } }
    [TypeConverter("DevExpress.Utils.MVVM.Design.SaveFileDialogServiceRegistrationExpressionConverter, DevExpress.Design")]
    sealed class SaveFileDialogServiceRegistrationExpression : RegistrationExpression { public SaveFileDialogServiceRegistrationExpression(params object[] p) : base(p) { } }
    [TypeConverter("DevExpress.Utils.MVVM.Design.FolderBrowserDialogServiceRegistrationExpressionConverter, DevExpress.Design")]
    sealed class FolderBrowserDialogServiceRegistrationExpression : RegistrationExpression { public FolderBrowserDialogServiceRegistrationExpression(params object[] p) : base(p) { } }

    // Writes a registration expression as the call of RegistrationExpression's Register method that makes it:
    // the method GetRegisterMethodName names, taking the expression's SerializerParameters.
    public abstract class ServiceRegistrationExpressionConverter : TypeConverter
    {
        protected abstract string GetRegisterMethodName();

        public override bool CanConvertTo(ITypeDescriptorContext context, Type destinationType)
        {
            return destinationType == typeof(InstanceDescriptor) || base.CanConvertTo(context, destinationType);
        }

        public override object ConvertTo(ITypeDescriptorContext context, CultureInfo culture, object value, Type destinationType)
        {
            var expression = value as RegistrationExpression;
            if (destinationType == typeof(InstanceDescriptor) && expression != null)
                return CreateInstanceDescriptor(expression.SerializerParameters);
            return base.ConvertTo(context, culture, value, destinationType);
        }

        // The Register method by name whose parameters take the arguments (in number and type).
        protected virtual InstanceDescriptor CreateInstanceDescriptor(object[] serializerParameters)
        {
            string name = GetRegisterMethodName();
            MethodInfo method = typeof(RegistrationExpression).GetMethods(BindingFlags.Public | BindingFlags.Static)
                .FirstOrDefault(m => m.Name == name && Accepts(m.GetParameters(), serializerParameters));
            if (method == null)
                throw new InvalidOperationException(string.Format(CultureInfo.InvariantCulture, "RegistrationExpression has no {0} method for {1} arguments.", name, serializerParameters.Length));
            return new InstanceDescriptor(method, serializerParameters);
        }

        static bool Accepts(ParameterInfo[] parameters, object[] arguments)
        {
            if (parameters.Length != arguments.Length) return false;
            for (int i = 0; i < parameters.Length; i++)
            {
                Type type = parameters[i].ParameterType;
                if (arguments[i] == null ? type.IsValueType : !type.IsInstanceOfType(arguments[i])) return false;
            }
            return true;
        }
    }
}
