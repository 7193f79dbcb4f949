/*
 * Wraps a LinqLayer.MyCompany as IMyCompany and exposes its two sub-objects as proxies built by
 * the given proxy engine. Save writes through to the wrapped object only when either sub-object
 * reports HasChanged. Dispose disposes the wrapped object.
 */
using cytelor.Data;

namespace cytelor.Proxy.Adapter {
    public class MyCompanyAdapter : IMyCompany {
        private readonly global::LinqLayer.MyCompany myCompany;

        public MyCompanyAdapter(global::LinqLayer.MyCompany myCompany, IProxyEngine generator) {
            this.myCompany = myCompany;
            this.MyCompany1 = generator.Create<IMyCompany1>(this.myCompany.MyCompany1);
            this.MyCompany2 = generator.Create<IMyCompany2>(this.myCompany.MyCompany2);
        }

        public IMyCompany1 MyCompany1 { get; private set; }
        public IMyCompany2 MyCompany2 { get; private set; }

        public void Save() {
            if (this.myCompany.MyCompany1.HasChanged || this.myCompany.MyCompany2.HasChanged) {
                this.myCompany.Save();
            }
        }

        public void Dispose() {
            this.myCompany.Dispose();
        }
    }
}
