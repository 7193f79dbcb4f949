// Stand-in for the CodeFirstStoreFunctions package (not served). FunctionsConvention puts the
// static [DbFunction("CodeFirstDatabaseSchema", name)] methods of a context type into the store
// model, so that LINQ to Entities translates calls to them into calls of the store function of
// that name (044 binds IsDateInRange and TruncateTime on each SQLite connection; JulianDay is
// built into SQLite).
using System;
using System.Data.Entity;
using System.Data.Entity.Core.Metadata.Edm;
using System.Data.Entity.Infrastructure;
using System.Data.Entity.ModelConfiguration.Conventions;
using System.Linq;
using System.Reflection;

namespace CodeFirstStoreFunctions
{
    public class FunctionsConvention : IStoreModelConvention<EntityContainer>
    {
        private readonly string _defaultSchema;
        private readonly Type _methodClassType;

        public FunctionsConvention(string defaultSchema, Type methodClassType)
        {
            _defaultSchema = defaultSchema;
            _methodClassType = methodClassType;
        }

        public void Apply(EntityContainer item, DbModel model)
        {
            foreach (var method in _methodClassType.GetMethods(BindingFlags.Public | BindingFlags.Static))
            {
                var attribute = method.GetCustomAttribute<DbFunctionAttribute>();
                if (attribute == null || model.StoreModel.Functions.Any(f => f.Name == attribute.FunctionName))
                {
                    continue;
                }

                var parameters = method.GetParameters()
                    .Select(p => FunctionParameter.Create(p.Name, StoreType(model, p.ParameterType), ParameterMode.In))
                    .ToList();
                var returnParameter = FunctionParameter.Create("ReturnValue", StoreType(model, method.ReturnType), ParameterMode.ReturnValue);

                // Built-in: the name is sent as it is, without a schema, since SQLite knows no
                // schemas for functions.
                var function = EdmFunction.Create(attribute.FunctionName, attribute.NamespaceName, DataSpace.SSpace,
                    new EdmFunctionPayload
                    {
                        Schema = _defaultSchema,
                        IsComposable = true,
                        IsBuiltIn = true,
                        IsNiladic = false,
                        Parameters = parameters,
                        ReturnParameters = new[] { returnParameter }
                    }, null);
                model.StoreModel.AddItem(function);
            }
        }

        private static EdmType StoreType(DbModel model, Type clrType)
        {
            clrType = Nullable.GetUnderlyingType(clrType) ?? clrType;
            var primitive = PrimitiveType.GetEdmPrimitiveTypes().First(t => t.ClrEquivalentType == clrType);
            return model.ProviderManifest.GetStoreType(TypeUsage.CreateDefaultTypeUsage(primitive)).EdmType;
        }
    }
}
