namespace DevExpress.Design.CodeGenerator {
	/// <summary>
	/// Services by type, for the code generator.
	/// </summary>
	public interface IModelServiceProvider {
		TService GetService<TService>() where TService : class;
	}
}
