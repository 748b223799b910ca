/*
 * Generates CodeDOM for components. A component with no site goes through the base serializer, and
 * if it implements ISupportInitialize its statements are wrapped in BeginInit and EndInit calls.
 * Any other value is passed to whatever serializer the manager returns for Component. When
 * deserializing, each created instance also has its design-only properties read back from
 * resources.
 */
using System;
using System.ComponentModel;
using System.ComponentModel.Design.Serialization;
using System.Resources;
using System.Runtime.CompilerServices;
using System.CodeDom;
using System.ComponentModel.Design;
namespace DevExpress.Serialization.CodeDom
{
    public class DXComponentCodeDomSerializer : CodeDomSerializer
    {
        /// <summary>
        /// Limits the resource read in DeserializeInstance to properties marked DesignOnly(true);
        /// it runs only when the base returns a non-null instance.
        /// </summary>
        static readonly Attribute[] designTimeFilter = new Attribute[] { DesignOnlyAttribute.Yes };
        public DXComponentCodeDomSerializer() { }
        public override object Serialize(IDesignerSerializationManager manager, object value)
        {
            // The cast is to the Component class, so an IComponent that does not derive from
            // Component never takes the unsited path.
            IComponent component = value as Component;
            if (component != null && component.Site == null)
            {
                return DXSerialize(manager, value);
            }
            return SerializeCore(manager, value);
        }
        protected override object DeserializeInstance(IDesignerSerializationManager manager, Type type, object[] parameters, string name, bool addToContainer)
        {
            object obj = base.DeserializeInstance(manager, type, parameters, name, addToContainer);
            if(obj != null)
            {
                this.DeserializePropertiesFromResources(manager, obj, designTimeFilter);
            }
            return obj;
        }
        object DXSerialize(IDesignerSerializationManager manager, object value)
        {
            object result = base.Serialize(manager, value);
            CodeStatementCollection resultStatements = result as CodeStatementCollection;
            // Init calls can only be added to a statement collection; any other result, including
            // null, is returned unchanged.
            if(resultStatements == null)
            {
                return result;
            }
            if(value is ISupportInitialize)
            {
                CodeExpression expression = GetExpression(manager, value);
                // BeginInit is inserted at index 0 and EndInit is appended. For example, 3
                // property statements become BeginInit, the 3 statements, then EndInit, for 5 in
                // all.
                SerializeSupportInitialize(resultStatements, expression, "BeginInit");
                SerializeSupportInitialize(resultStatements, expression, "EndInit");
            }
            return result;
        }
        static object SerializeCore(IDesignerSerializationManager manager, object value)
        {
            // Returns null when the manager has no Component serializer, so no code is generated
            // for the value.
            var serializer = (CodeDomSerializer)manager.GetSerializer(typeof(Component), typeof(CodeDomSerializer));
            if (serializer == null) return null;
            return serializer.Serialize(manager, value);
        }
        static void SerializeSupportInitialize(CodeStatementCollection statements, CodeExpression valueExpression, string methodName)
        {
            CodeMethodInvokeExpression initExpression = new CodeMethodInvokeExpression();
            CodeCastExpression castExpression = new CodeCastExpression(new CodeTypeReference(typeof(ISupportInitialize)), valueExpression);
            initExpression.Method = new CodeMethodReferenceExpression(castExpression, methodName);
            CodeExpressionStatement expressionStatement = new CodeExpressionStatement(initExpression);
            // Tags the statement with a begin or end ordering hint in UserData, in addition to
            // where it is placed.
            expressionStatement.UserData["statement-ordering"] = IsBeginInit(methodName) ? "begin" : "end";
            // If the collection is empty, BeginInit is appended instead of inserted; EndInit is
            // always appended.
            if (IsBeginInit(methodName) && statements.Count > 0)
            {
                statements.Insert(0, expressionStatement);
                return;
            }
            statements.Add(expressionStatement);
        }
        static bool IsBeginInit(string methodName)
        {
            return methodName == "BeginInit";
        }
    }
}
