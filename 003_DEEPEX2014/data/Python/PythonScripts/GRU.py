# The monitoring forecast's script: a small GRU network, run by GRU.vb as
#     python.exe GRU.pyc <G_Data.json>
# (the build compiles this file to GRU.pyc beside it). G_Data.json, written by GRU.vb, holds three
# stages of one feature each, every feature a series of values along the wall: Stages[0] the
# training input, Stages[1] the training target, Stages[2] the test input; Normalization_Method 0
# (MaxValue) divides every series by Normalization times the largest magnitude of the training
# input and target, 1 (simple) by Normalization alone; learning_rate is Adam's step.
# The GRU reads the input series point by point and a linear read-out gives the target at each
# point. Trained on the training pair, it prints its forecast for the test input between two "|Y|"
# marks, as the bracketed list that GRU.ReadOutput parses.
import json
import sys

import numpy as np

HIDDEN = 12
EPOCHS = 400


def sigmoid(a):
    return 1.0 / (1.0 + np.exp(-a))


class Gru:
    def __init__(self, hidden, rng):
        s = 0.5
        self.p = {k: rng.normal(0, s, hidden) for k in ("Wz", "Wr", "Wn")}
        self.p.update({k: rng.normal(0, s / np.sqrt(hidden), (hidden, hidden)) for k in ("Uz", "Ur", "Un")})
        self.p.update({k: np.zeros(hidden) for k in ("bz", "br", "bn")})
        self.p["Wo"] = rng.normal(0, s / np.sqrt(hidden), hidden)
        self.p["bo"] = np.zeros(1)

    def forward(self, x):
        p = self.p
        h = np.zeros(p["bz"].shape)
        steps, y = [], np.zeros(len(x))
        for t, xt in enumerate(x):
            z = sigmoid(p["Wz"] * xt + p["Uz"] @ h + p["bz"])
            r = sigmoid(p["Wr"] * xt + p["Ur"] @ h + p["br"])
            n = np.tanh(p["Wn"] * xt + p["Un"] @ (r * h) + p["bn"])
            hn = (1 - z) * n + z * h
            steps.append((xt, h, z, r, n, hn))
            y[t] = p["Wo"] @ hn + p["bo"][0]
            h = hn
        return y, steps

    def gradients(self, x, target):
        p = self.p
        y, steps = self.forward(x)
        dy = 2 * (y - target) / len(x)
        g = {k: np.zeros_like(v) for k, v in p.items()}
        dh = np.zeros(p["bz"].shape)
        for t in reversed(range(len(x))):
            xt, h, z, r, n, hn = steps[t]
            g["Wo"] += dy[t] * hn
            g["bo"] += dy[t]
            dh = dh + dy[t] * p["Wo"]
            dn = dh * (1 - z) * (1 - n * n)
            dz = dh * (h - n) * z * (1 - z)
            drh = p["Un"].T @ dn
            dr = drh * h * r * (1 - r)
            for a, d in (("z", dz), ("r", dr), ("n", dn)):
                g["W" + a] += d * xt
                g["b" + a] += d
            g["Uz"] += np.outer(dz, h)
            g["Ur"] += np.outer(dr, h)
            g["Un"] += np.outer(dn, r * h)
            dh = dh * z + drh * r + p["Uz"].T @ dz + p["Ur"].T @ dr
        return g

    def train(self, x, target, rate, epochs):
        m = {k: np.zeros_like(v) for k, v in self.p.items()}
        v = {k: np.zeros_like(w) for k, w in self.p.items()}
        for e in range(1, epochs + 1):
            g = self.gradients(x, target)
            norm = np.sqrt(sum(float(np.sum(d * d)) for d in g.values()))
            if norm > 5:
                g = {k: d * 5 / norm for k, d in g.items()}
            for k in self.p:
                m[k] = 0.9 * m[k] + 0.1 * g[k]
                v[k] = 0.999 * v[k] + 0.001 * g[k] * g[k]
                self.p[k] -= rate * (m[k] / (1 - 0.9 ** e)) / (np.sqrt(v[k] / (1 - 0.999 ** e)) + 1e-8)


def main(path):
    with open(path, encoding="utf-8-sig") as f:
        data = json.load(f)
    x_train, y_train, x_test = (np.array(s["Features"][0]["Values"], dtype=float) for s in data["Stages"][:3])
    k = min(len(x_train), len(y_train))
    x_train, y_train = x_train[:k], y_train[:k]
    forecast = []
    if k > 0 and len(x_test) > 0:
        norm = data.get("Normalization") or 1.0
        scale = norm
        if data.get("Normalization_Method", 0) == 0:
            scale = norm * max(np.max(np.abs(x_train)), np.max(np.abs(y_train)))
        if scale == 0:
            scale = 1.0
        net = Gru(HIDDEN, np.random.default_rng(0))
        net.train(x_train / scale, y_train / scale, data.get("learning_rate", 0.01), EPOCHS)
        forecast = net.forward(x_test / scale)[0] * scale
    print("|Y|[" + " ".join("%.6g" % v for v in forecast) + "]|Y|")


if __name__ == "__main__":
    main(sys.argv[1])
