// Stand-in for DM04.dll (native, not to be had): the bounding-surface sand model of Dafalias and Manzari (2004)
// with the 13 parameters DM04Opt hands over (G0, nu, M, m, h0, nd, A0, e0, ch, lambda, ec_ref, xi, nb), no fabric
// tensor and one M for compression and extension. Stresses and strains compression positive, kPa; index 0-2 normal,
// 3-5 shear (stress as tensor components, strain increments as engineering shear strains). alpha is the back
// stress ratio, alpha_initial its value at the last load reversal.
using System;

namespace DM04
{
    public static class DM04Native
    {
        const double Pat = 101.325;        // atmospheric pressure in the engine's units (kPa)
        const double PMin = Pat / 100;     // below this mean stress the sand answers elastically
        const double MaxSubStrain = 5e-5;  // largest strain norm of one explicit substep
        static readonly double R23 = Math.Sqrt(2.0 / 3.0);

        public static void getDM04stress(double[] deps, double[] sig, double[] props, ref double void_ratio, double[] alpha, double[] alpha_initial, double[] sig_final)
        {
            var de = new double[6];
            for (int i = 0; i < 6; i++) de[i] = i < 3 ? deps[i] : deps[i] / 2;
            int n = Math.Max(1, (int)Math.Ceiling(Math.Sqrt(Dot(de, de)) / MaxSubStrain));
            for (int i = 0; i < 6; i++) de[i] /= n;
            var s = (double[])sig.Clone();
            for (int k = 0; k < n; k++) Step(de, s, props, ref void_ratio, alpha, alpha_initial);
            Array.Copy(s, sig_final, 6);
        }

        public static void getDM04ElasticMatrix(double[] sig, double[] props, ref double void_ratio, double[] Dmat_out)
        {
            double G = Shear(props[0], void_ratio, Mean(sig)), K = Bulk(G, props[1]);
            Array.Clear(Dmat_out, 0, 36);
            for (int i = 0; i < 3; i++)
            {
                for (int j = 0; j < 3; j++) Dmat_out[i * 6 + j] = K - 2 * G / 3 + (i == j ? 2 * G : 0);
                Dmat_out[(i + 3) * 7] = G;
            }
        }

        static void Step(double[] de, double[] s, double[] P, ref double e, double[] a, double[] ain)
        {
            double G0 = P[0], M = P[2], m = P[3], h0 = P[4], nd = P[5], A0 = P[6], ch = P[8], lam = P[9], ec0 = P[10], xi = P[11], nb = P[12];
            double ev = de[0] + de[1] + de[2];
            var ed = Dev(de);
            var dse = Elastic(ed, ev, Shear(G0, e, Mean(s)), Bulk(Shear(G0, e, Mean(s)), P[1]));
            var tr = Add(s, dse, 1);
            double f0 = F(s, a, m);
            if (F(tr, a, m) <= 0) { Array.Copy(tr, s, 6); e -= (1 + e) * ev; return; }
            // the part of the step still inside the yield surface is elastic
            double lo = 0, hi = 1;
            if (f0 < -1e-12)
                for (int k = 0; k < 30; k++) { double mid = (lo + hi) / 2; if (F(Add(s, dse, mid), a, m) < 0) lo = mid; else hi = mid; }
            Array.Copy(Add(s, dse, lo), s, 6);
            e -= (1 + e) * ev * lo;
            ev *= 1 - lo;
            for (int i = 0; i < 6; i++) ed[i] *= 1 - lo;

            double p = Mean(s), G = Shear(G0, e, p), K = Bulk(G, P[1]);
            var d = Sub(Ratio(s), a);
            var n = Scale(d, 1 / Math.Sqrt(Dot(d, d)));
            double psi = e - (ec0 - lam * Math.Pow(p / Pat, xi));
            var ab = Scale(n, R23 * (M * Math.Exp(-nb * psi) - m));   // bounding back stress ratio
            var ad = Scale(n, R23 * (M * Math.Exp(nd * psi) - m));    // dilatancy back stress ratio
            if (Dot(Sub(a, ain), n) < 0) Array.Copy(a, ain, 6);      // load reversal
            double h = G0 * h0 * (1 - ch * e) / Math.Sqrt(p / Pat) / Math.Max(Dot(Sub(a, ain), n), 1e-10);
            double Kp = 2.0 / 3.0 * p * h * Dot(Sub(ab, a), n);
            double D = A0 * Dot(Sub(ad, a), n);
            double N = Dot(a, n) + R23 * m;
            double L = (2 * G * Dot(n, ed) - K * N * ev) / (Kp + 2 * G - K * N * D);
            if (L < 0) L = 0;  // unloading: elastic
            for (int i = 0; i < 6; i++)
            {
                s[i] += 2 * G * (ed[i] - L * n[i]) + (i < 3 ? K * (ev - L * D) : 0);
                a[i] += L * 2.0 / 3.0 * h * (ab[i] - a[i]);
            }
            e -= (1 + e) * ev;
            // the stress ratio stays on the yield surface: a drift outside it takes the back stress along
            if (Mean(s) > PMin)
            {
                var r = Ratio(s);
                d = Sub(r, a);
                double dn = Math.Sqrt(Dot(d, d));
                if (dn > R23 * m) for (int i = 0; i < 6; i++) a[i] = r[i] - R23 * m * d[i] / dn;
            }
        }

        // yield function in stress ratio form, ||r - alpha|| - sqrt(2/3) m
        static double F(double[] s, double[] a, double m)
        {
            if (Mean(s) <= PMin) return -1;
            var d = Sub(Ratio(s), a);
            return Math.Sqrt(Dot(d, d)) - R23 * m;
        }

        static double Shear(double G0, double e, double p) => G0 * Pat * (2.97 - e) * (2.97 - e) / (1 + e) * Math.Sqrt(Math.Max(p, PMin) / Pat);
        static double Bulk(double G, double nu) => 2 * (1 + nu) / (3 * (1 - 2 * nu)) * G;
        static double Mean(double[] s) => (s[0] + s[1] + s[2]) / 3;
        static double[] Ratio(double[] s) => Scale(Dev(s), 1 / Mean(s));
        static double[] Dev(double[] t)
        {
            var d = (double[])t.Clone();
            double m = Mean(t);
            for (int i = 0; i < 3; i++) d[i] -= m;
            return d;
        }
        static double[] Elastic(double[] ed, double ev, double G, double K)
        {
            var ds = Scale(ed, 2 * G);
            for (int i = 0; i < 3; i++) ds[i] += K * ev;
            return ds;
        }
        static double Dot(double[] x, double[] y) => x[0] * y[0] + x[1] * y[1] + x[2] * y[2] + 2 * (x[3] * y[3] + x[4] * y[4] + x[5] * y[5]);
        static double[] Add(double[] x, double[] y, double f) { var z = new double[6]; for (int i = 0; i < 6; i++) z[i] = x[i] + f * y[i]; return z; }
        static double[] Sub(double[] x, double[] y) => Add(x, y, -1);
        static double[] Scale(double[] x, double f) { var z = new double[6]; for (int i = 0; i < 6; i++) z[i] = f * x[i]; return z; }
    }
}
