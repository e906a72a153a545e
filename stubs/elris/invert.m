% Stand-in for the ELRIS inversion script invert.m, which is not to be had here.
% Called as: octave-cli -p <elris> <elris>/invert.m <elris> <Processed folder> <name>.aprj
% It reads the apparent resistivities of the .aprj and writes <name>.invj beside it: a model
% whose cells each take the apparent resistivity measured nearest to their pseudo-depth.
args = argv();
processed = args{end - 1};
name = args{end};
printf("invert.m stand-in: %s\n", fullfile(processed, name));
d = jsondecode(fileread(fullfile(processed, name)));
es = d.elspacing;
x = [d.Ra01.X](:);
y = [d.Ra01.Y](:);
v = [d.Ra01.Value](:);
printf("%d apparent resistivities, %g to %g ohm m\n", numel(v), min(v), max(v));

% model cells in electrode units: x along the line, z the depth below the surface
[cx, cz] = meshgrid(1:0.5:(d.head03_2 + 2), 0.25:0.5:(d.head03_1 / 2));
cx = cx(:);
cz = cz(:);
rho = zeros(size(cx));
for k = 1:numel(cx)
  [~, i] = min((x - cx(k)).^2 + (y - 0.5 - cz(k)).^2);
  rho(k) = v(i);
end
printf("%d model cells\n", numel(rho));

% the data against the model's value at each data point, and the misfit (%) of a homogeneous
% start and of the model
calc = zeros(size(v));
for i = 1:numel(v)
  [~, k] = min((cx - x(i)).^2 + (cz - (y(i) - 0.5)).^2);
  calc(i) = rho(k);
end
misfit = [100 * sqrt(mean(((v - mean(v)) ./ v).^2)), 100 * sqrt(mean(((v - calc) ./ v).^2))];
printf("misfit %.2f %% -> %.2f %%\n", misfit(1), misfit(2));

inv.InOutData = [x, y, v, calc];
inv.InvModel = [cx * es, 0.5 * es * ones(size(cx)), cz * es, 0.5 * es * ones(size(cx)), rho];
inv.misfit = misfit;
[~, base] = fileparts(name);
out = fullfile(processed, [base ".invj"]);
fid = fopen(out, "w");
fputs(fid, jsonencode(inv));
fclose(fid);
printf("written %s\n", out);
